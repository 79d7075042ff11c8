#!/usr/bin/env bash
# Installs what this machine lacks, builds everything and runs all tests: bash test.sh
set -e
here=$(cd "$(dirname "$0")" && pwd)
need=""
for p in mono-complete xvfb xdg-utils xdotool libxres1 x11-utils fonts-liberation2; do dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"; done
if [ -n "$need" ]; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y --no-install-recommends $need
fi
for p in src/CleanStartup.vbproj stubs/VendorServer/VendorServer.vbproj tests/CleanStartup.Tests.vbproj; do
  dotnet build "$here/$p"
done
export DISPLAY=:${XVFB_DISPLAY:-78}
Xvfb "$DISPLAY" -screen 0 1280x1024x24 >/dev/null 2>&1 &
xvfb=$!
trap 'kill $xvfb' EXIT
sleep 1
runner=$(find "$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net48" -name xunit.console.exe)
mono "$runner" "$here/tests/bin/Debug/net48/CleanStartup.Tests.dll" -parallel none "$@"
