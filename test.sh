#!/usr/bin/env bash
# Builds everything (ZendeTro, the stand-ins in stubs/, NordaZo) and runs all tests under Mono and Xvfb.
# NordaZo's tests run one class to a process: each class starts the program afresh, as a user would.
set -uo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build stubs/EbayStandIn/EbayStandIn.vbproj -nologo -v q || exit 1
dotnet build tests/ZendeTro.Tests/ZendeTro.Tests.csproj -nologo -v q || exit 1
dotnet build tests/NordaZo.Tests/NordaZo.Tests.vbproj -nologo -v q || exit 1
passed=0; failed=0; rc=0

# One X server for the whole run, on a display Xvfb finds free; it names the display once it answers.
# -noreset: without it the server resets each time the last client leaves, and a class starting then can't connect.
dfile=$(mktemp)
Xvfb -displayfd 3 -screen 0 1280x1024x24 -nolisten tcp -noreset 3>"$dfile" 2>/dev/null &
xvfb=$!
trap 'kill $xvfb 2>/dev/null; rm -f "$dfile"' EXIT
until [ -s "$dfile" ]; do kill -0 $xvfb 2>/dev/null || { echo "Xvfb did not start"; exit 1; }; sleep 0.2; done
export DISPLAY=:$(head -1 "$dfile")

# run DIR DLL XML [xunit options...]
run() {
  local d=$1 n=$2 x=$3; shift 3
  rm -f "$d/$x"
  (cd "$d" && exec timeout 1500 mono xunit.console.exe "$n" -noappdomain -parallel none -xml "$x" "$@") &
  local pid=$!
  # The program under test may keep threads of its own running once the results are written.
  while kill -0 $pid 2>/dev/null && ! grep -qs '</assemblies>' "$d/$x"; do sleep 2; done
  for i in $(seq 30); do kill -0 $pid 2>/dev/null && sleep 1; done
  # timeout leads a process group of its own: the runner ends with it.
  kill -- -$pid 2>/dev/null; wait $pid 2>/dev/null
  grep -qs '</assemblies>' "$d/$x" || rc=1
  local p f
  p=$(grep -o 'passed="[0-9]*"' "$d/$x" 2>/dev/null | head -1 | tr -dc 0-9); f=$(grep -o 'failed="[0-9]*"' "$d/$x" 2>/dev/null | head -1 | tr -dc 0-9)
  passed=$((passed + ${p:-0})); failed=$((failed + ${f:-1}))
}

run tests/ZendeTro.Tests/bin/Debug/net48 ZendeTro.Tests.dll results.xml
for c in tests/NordaZo.Tests/*Tests.vb; do
  c=$(basename "$c" .vb)
  run tests/NordaZo.Tests/bin/Debug/net48 NordaZo.Tests.dll "results-$c.xml" -class "NordaZo.Tests.$c"
done
echo "tests: $passed passed, $failed failed"
# The failed tests by name, last, where a short tail of the output still shows them.
grep -ho '<test name="[^"]*"[^>]*result="Fail"' tests/*/bin/Debug/net48/results*.xml | cut -d'"' -f2 | sed 's/^/failed: /'
[ "$rc" = 0 ] && [ "$failed" = 0 ] && [ "$passed" -gt 0 ]
