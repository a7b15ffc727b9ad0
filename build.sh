#!/usr/bin/env bash
# Builds both programs, the stand-ins in stubs/ and the tests; `./build.sh test` runs the tests too.
set -euo pipefail
cd "$(dirname "$0")"

make -s -C stubs/win32
dotnet build gpedit/tests/gpedit.Tests.csproj -nologo -v:q
dotnet build Zalnezo/tests/Zalnezo.Tests.vbproj -nologo -v:q
dotnet build stubs/server/server.vbproj -nologo -v:q
dotnet build stubs/browserhelper/browserhelper.vbproj -nologo -v:q

[ "${1:-}" = test ] || exit 0

runner=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48)/xunit.console.exe
export MONO_IOMAP=all
passed=0 failed=0 status=0
# Each test class of the vault runs in a Mono and an X display of its own: Mono's X11 windowing
# keeps state across windows that a long run of dialogs can wear out.
runs=(gpedit/tests/bin/Debug/gpedit.Tests.dll)
for c in $(sed -n 's/^Public Class \([A-Za-z]*Tests\)\r\?$/\1/p' Zalnezo/tests/*.vb); do
  runs+=("Zalnezo/tests/bin/Debug/Zalnezo.Tests.dll -class Zalnezo.Tests.$c")
done
for t in "${runs[@]}"; do
  log=$(mktemp)
  # shellcheck disable=SC2086
  timeout 600 xvfb-run -a mono "$runner" $t -parallel none -noshadow 2>&1 | tee "$log" || status=1
  read -r total fails errs < <(sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\).*/\1 \3 \2/p' "$log" | tail -1)
  [ -n "${total:-}" ] || { total=0; fails=0; errs=1; status=1; }
  passed=$((passed + total - fails - errs)); failed=$((failed + fails + errs))
  rm -f "$log"
done
echo "$passed passed, $failed failed"
exit $status
