#!/usr/bin/env bash
# Builds every part, stand-in, example and test project, then runs every test assembly
# with xunit.runner.console under Mono (an Xvfb display is started when none is set).
set -euo pipefail
cd "$(dirname "$0")"
root=$(pwd)
shopt -s nullglob
projects=(stubs/*/*.??proj */src/*.??proj */tests/*.??proj */example/*.??proj)
sln=.build/$$
rm -rf "$sln" && mkdir -p "$sln"
dotnet new sln -n All -o "$sln" --format sln >/dev/null
dotnet sln "$sln/All.sln" add "${projects[@]}" >/dev/null
dotnet build "$sln/All.sln" -nologo -v q -clp:ErrorsOnly
rm -rf "$sln"
export PATH="$root/stubs/bin:$PATH"
if [ -z "${DISPLAY:-}" ]; then
  n=97; while [ -e /tmp/.X$n-lock ]; do n=$((n + 1)); done
  Xvfb :$n -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 &
  xvfb_pid=$!
  trap 'kill $xvfb_pid 2>/dev/null || true' EXIT
  export DISPLAY=:$n
  sleep 1
fi
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
status=0; passed=0; failed=0
for dll in */tests/bin/Debug/net48/*.Tests.dll; do
  echo "== $dll"
  out=$(cd "$(dirname "$dll")" && mono "$runner" "$(basename "$dll")" -parallel none -noshadow 2>&1) || status=1
  echo "$out"
  read -r t e f s < <(echo "$out" | sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' | tail -1) || { t=0; e=1; f=0; s=0; }
  passed=$((passed + t - e - f - s)); failed=$((failed + e + f))
done
echo "Tests: $passed passed, $failed failed"
exit $status
