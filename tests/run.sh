#!/bin/bash
# Builds the parts and the tests into bin/ and runs the tests under Mono (inside Xvfb for the forms).
# The last line is the runner's totals: "N passed, N failed".
set -o pipefail
cd "$(dirname "$0")/.."
dotnet build tests/DocKIT.Tests/DocKIT.Tests.vbproj -nologo -v q || exit 1
runner="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export MONO_IOMAP=all
cd bin
# The SharePoint stand-in server, on a store of its own for this run.
export DOCKIT_SP_STORE="$(mktemp -d)/SharePointStore" DOCKIT_SP_PORT=$((20000 + RANDOM % 20000))
mono SharePointServer.exe > ../tests/sp-server.log 2>&1 &
server=$!
trap 'kill $server 2>/dev/null' EXIT
for i in $(seq 1 30); do [ -f "$DOCKIT_SP_STORE/store.xml" ] && break; sleep 1; done
timeout 2400 xvfb-run -a -n $((200 + RANDOM % 300)) -s "-screen 0 1280x1024x24" mono "$runner" DocKIT.Tests.dll -parallel none -noappdomain > ../tests/last-run.log 2>&1
cat ../tests/last-run.log
totals=$(grep -E "=== TEST EXECUTION SUMMARY ===" -A3 ../tests/last-run.log | grep -E "Total: " | tail -1)
total=$(echo "$totals" | sed -E 's/.*Total: ([0-9]+).*/\1/')
failed=$(echo "$totals" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
skipped=$(echo "$totals" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
errors=$(echo "$totals" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
[ -z "$total" ] && { echo "0 passed, 1 failed"; exit 1; }
echo "$((total - failed - skipped)) passed, $failed failed"
# The totals decide: Mono's finalizers may still fail on the forms after the runner has printed them.
[ "$failed" -eq 0 ] && [ "$errors" -eq 0 ]
