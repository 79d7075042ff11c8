#!/usr/bin/env bash
# Starts Clean Startup as its users run it: bash start.sh [ARGUMENT]
# ARGUMENT: none, protector, protector1, script_hidden_update, script_remove, avalon_setup, avalon_language,
# avalon_subscription, avalon_updsettings, avalon_links, avalon_visible_update, avalon_activate, avalon_buy.
set -e
here=$(cd "$(dirname "$0")" && pwd)
out="$here/src/bin/Debug/net48"
vendor="$here/stubs/VendorServer/bin/Debug/net48/VendorServer.exe"
if [ ! -f "$out/cleanstartup.exe" ] || [ ! -f "$vendor" ] || [ -n "$(find "$here/src" "$here/stubs" -newer "$out/cleanstartup.exe" \
     \( -name '*.vb' -o -name '*.vbproj' -o -name '*.resx' -o -name '*.ini' -o -name '*.jpg' \) -not -path '*/obj/*' -not -path '*/bin/*' -not -path '*/data/*' -print -quit)" ]; then
  dotnet build "$here/src/CleanStartup.vbproj" >&2
  dotnet build "$here/stubs/VendorServer/VendorServer.vbproj" >&2
fi
if [ -z "$DISPLAY" ]; then
  export DISPLAY=:${XVFB_DISPLAY:-77}
  xdpyinfo >/dev/null 2>&1 || { Xvfb "$DISPLAY" -screen 0 1280x1024x24 >/dev/null 2>&1 & sleep 1; }
fi
export MONO_IOMAP=all MONO_PATH="$out" FONTCONFIG_FILE="$here/stubs/fonts.conf"
# What every Windows has and the code opens: the Run-type keys and the Desktop folder.
hkcu="$HOME/.mono/registry/CurrentUser/software/microsoft/windows/currentversion"
hklm="${MONO_REGISTRY_PATH:-/etc/mono/registry}/LocalMachine/software/microsoft/windows/currentversion"
mkdir -p "$hkcu/run" "$hkcu/runonce" "$hklm/run" "$hklm/runonce" "$hklm/runonceex" "$HOME/Desktop"
# The vendor's server stand-in, reached as the HTTP proxy.
port=${VENDOR_PORT:-8731}
data=${VENDOR_DATA:-$here/stubs/VendorServer/data}
mkdir -p "$data"
[ -f "$data/settings.ini" ] || printf 'VERSION=1.07\nDATE=%s\nFILE=%s\n' "$(date +%d/%m/%y)" "$out/cleanstartup.exe" > "$data/settings.ini"
if ! (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; then
  mono "$vendor" "$port" "$data" >/dev/null 2>&1 &
  for _ in $(seq 50); do (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null && break; sleep 0.1; done
fi
export http_proxy="http://127.0.0.1:$port"
exec mono "$out/cleanstartup.exe" "$@"
