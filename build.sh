#!/usr/bin/env bash
# Builds both programs, the stand-ins in stubs/ and the tests; `./build.sh test` runs the tests too.
set -euo pipefail
cd "$(dirname "$0")"

make -s -C stubs/win32
dotnet build 001_gpedit/tests/gpedit.Tests.csproj -nologo -v:q
dotnet build 002_Zalnezo/tests/Zalnezo.Tests.vbproj -nologo -v:q
dotnet build stubs/server/server.vbproj -nologo -v:q
dotnet build stubs/browserhelper/browserhelper.vbproj -nologo -v:q

[ "${1:-}" = test ] || exit 0

runner=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48)/xunit.console.exe
export MONO_IOMAP=all
passed=0 failed=0 status=0
for t in 001_gpedit/tests/bin/Debug/gpedit.Tests.dll 002_Zalnezo/tests/bin/Debug/Zalnezo.Tests.dll; do
  log=$(mktemp)
  timeout 1200 xvfb-run -a mono "$runner" "$t" -parallel none -noshadow 2>&1 | tee "$log" || status=1
  read -r total fails errs < <(sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\).*/\1 \3 \2/p' "$log" | tail -1)
  [ -n "${total:-}" ] || { total=0; fails=0; errs=1; status=1; }
  passed=$((passed + total - fails - errs)); failed=$((failed + fails + errs))
  rm -f "$log"
done
echo "$passed passed, $failed failed"
exit $status
