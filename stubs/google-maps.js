// Stand-in for the Google Maps JavaScript API v3, which needs the internet and Google's servers.
// It holds only the members that src/Map.html calls, keeping their real state, and as a plain
// renderer writes into the map's div a line for each overlay on the map, the open info window's
// content, and the map's centre, zoom and type. The Geocoder knows only the places listed here.
(function () {
  var places = {
    'taipei 101': [25.033976, 121.564472],
    'taipei main station': [25.047924, 121.517081],
    'kaohsiung': [22.627278, 120.301435]
  };

  function LatLng(lat, lng) { this.latValue = +lat; this.lngValue = +lng; }
  LatLng.prototype.lat = function () { return this.latValue; };
  LatLng.prototype.lng = function () { return this.lngValue; };
  LatLng.prototype.toString = function () { return this.latValue + ',' + this.lngValue; };

  function Map(div, options) {
    this.div = div;
    this.overlays = [];
    this.info = null;
    this.center = options.center;
    this.zoom = options.zoom;
    this.type = options.mapTypeId || 'roadmap';
    this.render();
  }
  Map.prototype.setCenter = function (latLng) { this.center = latLng; this.render(); };
  Map.prototype.setZoom = function (zoom) { this.zoom = zoom; this.render(); };
  Map.prototype.setMapTypeId = function (type) { this.type = type; this.render(); };
  Map.prototype.render = function () {
    var div = this.div, lines = this.overlays.map(function (o) { return o.describe(); }), content;
    lines.push('center ' + this.center + ' zoom ' + this.zoom + ' type ' + this.type);
    div.innerHTML = '';
    lines.forEach(function (line) {
      div.appendChild(document.createElement('div')).textContent = line;
    });
    if (this.info) {
      content = div.appendChild(document.createElement('div'));
      content.className = 'info';
      content.innerHTML = this.info.content;
    }
  };

  // What markers and polylines share: being put on a map, or taken off with null.
  function setMap(map) {
    var old = this.map;
    if (old) {
      old.overlays.splice(old.overlays.indexOf(this), 1);
      if (old.info && old.info.anchor === this) old.info.close();
      old.render();
    }
    this.map = map;
    if (map) { map.overlays.push(this); map.render(); }
  }
  function redraw(overlay) { if (overlay.map) overlay.map.render(); }

  function Marker(options) {
    this.position = options.position;
    this.title = options.title || '';
    this.icon = options.icon;
    this.setMap(options.map);
  }
  Marker.prototype.setMap = setMap;
  Marker.prototype.getPosition = function () { return this.position; };
  Marker.prototype.setPosition = function (latLng) { this.position = latLng; redraw(this); };
  Marker.prototype.setIcon = function (icon) { this.icon = icon; redraw(this); };
  Marker.prototype.describe = function () {
    return 'marker ' + this.title + ' at ' + this.position + (this.icon ? ' icon ' + this.icon : '');
  };

  function Polyline(options) {
    this.path = options.path;
    this.color = options.strokeColor;
    this.setMap(options.map);
  }
  Polyline.prototype.setMap = setMap;
  Polyline.prototype.describe = function () { return 'polyline ' + this.color + ' ' + this.path.join(' '); };

  function InfoWindow() { this.content = ''; this.map = null; }
  InfoWindow.prototype.setContent = function (content) { this.content = content; redraw(this); };
  InfoWindow.prototype.open = function (map, anchor) {
    if (this.map) this.close();
    this.map = map;
    this.anchor = anchor;
    map.info = this;
    map.render();
  };
  InfoWindow.prototype.close = function () {
    var map = this.map;
    if (!map) return;
    this.map = null;
    map.info = null;
    map.render();
  };

  function Geocoder() {}
  Geocoder.prototype.geocode = function (request, callback) {
    var address = (request.address || '').trim().toLowerCase(), place = places[address];
    setTimeout(function () {
      if (!address) callback(null, 'INVALID_REQUEST');
      else if (!place) callback([], 'ZERO_RESULTS');
      else callback([{ geometry: { location: new LatLng(place[0], place[1]) } }], 'OK');
    }, 0);
  };

  var event = {
    addListener: function (target, name, handler) {
      var listeners = target.listeners || (target.listeners = {});
      (listeners[name] = listeners[name] || []).push(handler);
    },
    trigger: function (target, name, argument) {
      ((target.listeners || {})[name] || []).forEach(function (handler) { handler(argument); });
    }
  };

  window.google = {
    maps: {
      LatLng: LatLng, Map: Map, Marker: Marker, Polyline: Polyline, InfoWindow: InfoWindow,
      Geocoder: Geocoder, event: event,
      GeocoderStatus: { OK: 'OK', ZERO_RESULTS: 'ZERO_RESULTS', INVALID_REQUEST: 'INVALID_REQUEST' },
      MapTypeId: { ROADMAP: 'roadmap', SATELLITE: 'satellite', HYBRID: 'hybrid', TERRAIN: 'terrain' }
    }
  };
})();
