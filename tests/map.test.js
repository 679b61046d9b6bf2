// Tests of src/Map.html in Chromium, called as UserControl1 calls it (strings only), with
// stubs/google-maps.js answering for the Google Maps API and a window.external that records
// the callbacks to the control.
const { test, before, after, beforeEach, afterEach } = require('node:test');
const assert = require('node:assert');
const path = require('node:path');
const { chromium } = require('playwright-core');

let browser, page;
before(async () => {
  browser = await chromium.launch({ executablePath: '/usr/bin/chromium', args: ['--no-sandbox', '--disable-gpu',
    '--disable-background-networking', '--disable-component-update', '--disable-sync', '--no-first-run'] });
});
after(() => browser.close());
beforeEach(async () => {
  page = await browser.newPage();
  await page.route('https://maps.googleapis.com/maps/api/js**', route =>
    route.fulfill({ path: path.join(__dirname, '../stubs/google-maps.js'), contentType: 'text/javascript' }));
  await page.addInitScript(() => {
    window.calls = [];
    window.external = {
      CreateNewMark: (...args) => calls.push(['CreateNewMark', ...args]),
      CreatePictureLatLon: (...args) => calls.push(['CreatePictureLatLon', ...args])
    };
  });
  await page.goto('file://' + path.join(__dirname, '../src/Map.html'));
});
afterEach(() => page.close());

const call = (name, ...args) => page.evaluate(([name, args]) => window[name](...args), [name, args]);
// The text of each element (a table row: its cells joined by spaces) that a selector finds.
const lines = selector => page.$$eval(selector, found =>
  found.map(e => e.cells ? [...e.cells].map(c => c.textContent).join(' ') : e.textContent));
const mapLines = () => lines('#map > div');
const calls = () => page.evaluate(() => window.calls);
const rightClick = (lat, lng) => page.evaluate(([lat, lng]) =>
  google.maps.event.trigger(map, 'rightclick', { latLng: new google.maps.LatLng(lat, lng) }), [lat, lng]);
const pick = (lat, lng) => rightClick(lat, lng).then(() => page.click('#menu'));
const line = (...args) => call('Set_Google_Line', ...args, '#F00');
const centre = at => `center ${at} zoom 7 type roadmap`;

test('Set_Google_Center centres and zooms; CheckInit sets the type, another number leaves it', async () => {
  await call('Set_Google_Center', '25083859', '121563690', '15');
  await call('CheckInit', '2');
  await call('CheckInit', '7');
  assert.deepStrictEqual(await mapLines(), ['center 25.083859,121.56369 zoom 15 type satellite']);
});

test('setlatlonformat 1 takes and gives decimal degrees', async () => {
  await call('setlatlonformat', '1');
  await call('Set_Google_Center', '1.5', '2.25', '7');
  await call('SetMapStatus', '1');
  await pick(1.1, 2);
  assert.deepStrictEqual(await calls(), [['CreateNewMark', 1, '1.1', '2']]);
  assert.strictEqual((await mapLines()).pop(), centre('1.5,2.25'));
});

test('marks are placed, moved, listed, opened and deleted; a missing index changes nothing', async () => {
  await call('Set_Google_POI2', '1', '1000000', '2000000', 'Delete');
  await call('Set_Google_POI2', '2', '3000000', '4000000', 'Delete');
  await call('Set_Google_POI2', '1', '5000000', '6000000', 'Remove');
  await call('OpenInfo', '9');
  await call('Del_Google_POI1', '9');
  assert.deepStrictEqual(await lines('#tab1 div'), ['1: 5000000, 6000000', '2: 3000000, 4000000']);
  assert.deepStrictEqual(await mapLines(), ['marker 1 at 5,6', 'marker 2 at 3,4', centre('23.7,121')]);
  await call('OpenInfo', '1');
  assert.strictEqual(await page.textContent('#map .info'), '5000000, 6000000 Remove');
  await page.click('#map .info a');
  await call('Del_Google_POI1', '2');
  assert.deepStrictEqual(await lines('#tab1 div'), []);
  assert.deepStrictEqual(await mapLines(), [centre('23.7,121')]);
});

test('photos fill rows of Set_TD_Count cells, open their info, centre when clicked, and keep the cell without a marker', async () => {
  await call('CreatePhotoTD', '1', 'One', 'one.jpg', '1000000', '2000000', 'first');
  await call('CreatePhotoTD', '2', 'Two', 'two.jpg', '', '', '');
  await call('CreatePhotoTD', '3', 'Three', 'three.jpg', '3000000', '4000000', '');
  await call('Set_TD_Count', '2');
  await call('ShowTab', '2');
  assert.deepStrictEqual(await lines('#photos tr'), ['One Two', 'Three']);
  await page.evaluate(() => google.maps.event.trigger(photos[1].marker, 'click'));
  await page.click('#photos td >> text=Three');
  await call('Del_Photo_Mark1', '3');
  assert.deepStrictEqual(await mapLines(), ['marker One at 1,2', centre('3,4'), 'Onefirst']);
  assert.deepStrictEqual(await lines('#photos tr'), ['One Two', 'Three']);
});

test('Set_Google_Line draws a line per call with a row per point; ClearTrace removes them', async () => {
  await call('Set_Google_Line', '10,20', '5,6', '0,1.5', '08:00,08:05', '1000000,2000000', '3000000,4000000', '#F00');
  await call('Set_Google_Line', '30', '7', '3', '08:10', '5000000', '6000000', '#00F');
  assert.deepStrictEqual(await lines('#trace tr'), ['08:00 10 5 0', '08:05 20 6 1.5', '08:10 30 7 3']);
  assert.deepStrictEqual(await mapLines(), ['polyline #F00 1,3 2,4', 'polyline #00F 5,6', centre('23.7,121')]);
  await call('ClearTrace');
  assert.deepStrictEqual(await lines('#trace tr'), []);
  assert.deepStrictEqual(await mapLines(), [centre('23.7,121')]);
});

test('clearOverlays clears only the tab it is given', async () => {
  await call('Set_Google_POI2', '1', '1000000', '2000000', 'Delete');
  await call('CreatePhotoTD', '1', 'One', 'one.jpg', '3000000', '4000000', '');
  await line('10', '5', '0', '08:00', '5000000', '6000000');
  await call('clearOverlays', '2');
  assert.deepStrictEqual(await lines('#photos td'), []);
  assert.deepStrictEqual(await mapLines(), ['marker 1 at 1,2', 'polyline #F00 5,6', centre('23.7,121')]);
  await call('clearOverlays', '3');
  await call('clearOverlays', '1');
  assert.deepStrictEqual(await lines('#tab1 div, #trace tr'), []);
  assert.deepStrictEqual(await mapLines(), [centre('23.7,121')]);
});

test('ShowTab shows one panel, and tab 0 none', async () => {
  const visible = () => Promise.all(['#tab1', '#tab2', '#tab3'].map(tab => page.isVisible(tab)));
  await call('ShowTab', '3');
  assert.deepStrictEqual(await visible(), [false, false, true]);
  await call('ShowTab', '0');
  assert.deepStrictEqual(await visible(), [false, false, false]);
});

test('Move_2_Mark moves the map and the now marker to a mark, photo or trace row, and not to a missing one', async () => {
  await call('Set_Google_POI2', '1', '1000000', '2000000', 'Delete');
  await call('CreatePhotoTD', '1', 'One', 'one.jpg', '3000000', '4000000', '');
  await line('10', '5', '0', '08:00', '5000000', '6000000');
  await line('20', '6', '1', '08:05', '7000000', '8000000');
  const now = async () => (await mapLines()).filter(line => /^marker now|^center/.test(line));
  await call('Move_2_Mark', '3', '1');
  await call('Set_NowIcon', 'now.png');
  assert.deepStrictEqual(await now(), ['marker now at 7,8 icon now.png', centre('7,8')]);
  await call('Move_2_Mark', '1', '1');
  assert.deepStrictEqual(await now(), ['marker now at 1,2 icon now.png', centre('1,2')]);
  await call('Move_2_Mark', '2', '1');
  await call('Move_2_Mark', '2', '5');
  assert.deepStrictEqual(await now(), ['marker now at 3,4 icon now.png', centre('3,4')]);
});

test('a pick makes the next mark in mode 1, places the selected photo in mode 2, and nothing in mode 3', async () => {
  await call('SetContextMenuText', 'Add here');
  await call('Set_Google_POI2', '4', '1000000', '2000000', 'Remove');
  await call('SetMapStatus', '1');
  await pick(3, 4);
  assert.deepStrictEqual(await lines('#tab1 div'), ['4: 1000000, 2000000', '5: 3000000, 4000000']);
  await call('OpenInfo', '5');
  assert.strictEqual(await page.textContent('#map .info'), '3000000, 4000000 Remove');
  await rightClick(0, 0);
  assert.strictEqual(await page.textContent('#menu'), 'Add here');
  await page.evaluate(() => google.maps.event.trigger(map, 'click'));
  assert.strictEqual(await page.isVisible('#menu'), false);
  await call('CreatePhotoTD', '1', 'One', 'one.jpg', '', '', '');
  await call('SetMapStatus', '2');
  await pick(5, 6);
  await call('ShowTab', '2');
  await page.click('#photos td');
  await pick(7, 8);
  await call('SetMapStatus', '3');
  await pick(9, 10);
  assert.deepStrictEqual(await calls(), [['CreateNewMark', 5, '3000000', '4000000'], ['CreatePictureLatLon', 1, '7000000', '8000000']]);
  assert.ok((await mapLines()).includes('marker One at 7,8'));
});

test('AddressToLatLng centres on a found address and picks it; an empty or unknown one changes nothing', async () => {
  const settle = () => page.evaluate(() => new Promise(resolve => setTimeout(resolve, 20)));
  await call('SetMapStatus', '1');
  await call('AddressToLatLng', '');
  await call('AddressToLatLng', 'Atlantis');
  await settle();
  assert.deepStrictEqual(await calls(), []);
  await call('AddressToLatLng', 'Taipei 101');
  await settle();
  assert.deepStrictEqual(await calls(), [['CreateNewMark', 1, '25033976', '121564472']]);
  assert.deepStrictEqual(await mapLines(), ['marker 1 at 25.033976,121.564472', centre('25.033976,121.564472')]);
});
