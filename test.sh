#!/usr/bin/env bash
# Builds the control, its example and its tests, then runs the control's tests under Mono and
# Xvfb and the page's tests in Chromium. Installs what the machine lacks first.
set -u
cd "$(dirname "$0")"
missing=""
for tool in mono:mono-complete xvfb-run:xvfb xauth:xauth chromium:chromium; do
  command -v "${tool%%:*}" >/dev/null || missing="$missing ${tool#*:}"
done
if [ -n "$missing" ]; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing || exit 1
fi
npm ci --no-audit --no-fund || exit 1
dotnet build tests && dotnet build example || exit 1
packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
status=0
xvfb-run -a mono "$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/bin/Debug/net48/GoogleMapControl.Tests.dll -parallel none || status=1
node --test tests/ || status=1
exit $status
