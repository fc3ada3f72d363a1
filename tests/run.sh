#!/usr/bin/env bash
# Builds the program, its stand-ins and the tests, then runs every test under Mono and Xvfb, with the broker
# stand-in started and trusted. The program's data folder lands beside the tests' build, in C:/Stock/AtomBrokerData.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
dotnet build -c Release -nologo -v q "$root/stubs/BrokerServer/BrokerServer.vbproj"
dotnet build -c Release -nologo -v q "$root/tests/TDWebBroker.Tests/TDWebBroker.Tests.vbproj"
port=${BROKER_PORT:-18443}
bash "$root/stubs/broker.sh" "$root/.run/broker-test" "$port"
trap 'kill "$(cat "$root/.run/broker-test/broker.pid")" 2>/dev/null || true' EXIT
tests_bin="$root/tests/TDWebBroker.Tests/bin/Release/net48"
rm -rf "$tests_bin"/C:*
bash "$root/stubs/windows-paths.sh" "$tests_bin"
mkdir -p "$root/.run" && cd "$root/.run"
export http_proxy=http://127.0.0.1:$port XDG_CONFIG_HOME="$root/.run/broker-test/xdg" MONO_IOMAP=all
runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
set +e
xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" \
  "$tests_bin/TDWebBroker.Tests.dll" -noappdomain -parallel none | tee xunit.log
status=${PIPESTATUS[0]}
set -e
summary=$(grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*' xunit.log | tail -n 1)
read -r total errors failed <<<"$(echo "$summary" | tr -dc '0-9 ' | tr -s ' ')"
echo "tests: $(( ${total:-0} - ${failed:-0} - ${errors:-0} )) passed, $(( ${failed:-0} + ${errors:-0} )) failed"
exit "$status"
