#!/usr/bin/env bash
# Builds and starts the program with the broker stand-in (README). The program's data folder is
# .run/app/C:/Stock/AtomBrokerData; AppSettings.txt there points it at the trading platform on 127.0.0.1:5113.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
dotnet build -c Release -nologo -v q "$root/stubs/BrokerServer/BrokerServer.vbproj"
dotnet build -c Release -nologo -v q "$root/src/TDWebBroker.vbproj"
port=${BROKER_PORT:-18444}
bash "$root/stubs/broker.sh" "$root/.run/broker" "$port"
trap 'kill "$(cat "$root/.run/broker/broker.pid")" 2>/dev/null || true' EXIT
data="$root/.run/app/C:/Stock/AtomBrokerData"
mkdir -p "$data/TD_CA"
[ -f "$data/AppSettings.txt" ] || printf 'AtomTraderIP^^^^Port\n127.0.0.1^^^^5113\n' > "$data/AppSettings.txt"
cp -n "$root"/src/Data/Template_*.txt "$data/TD_CA/"
bash "$root/stubs/windows-paths.sh" "$root/.run/app"
cd "$root/.run/app"
export http_proxy=http://127.0.0.1:$port XDG_CONFIG_HOME="$root/.run/broker/xdg" MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then
  mono "$root/src/bin/Release/net48/TDWebBroker.exe"
else
  xvfb-run -a -s "-screen 0 1280x1024x24" mono "$root/src/bin/Release/net48/TDWebBroker.exe"
fi
