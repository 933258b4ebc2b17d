#!/usr/bin/env bash
# Builds every part, the stand-ins and the tests, then runs the tests under Xvfb with Mono.
# Ends with the line "N passed, N failed"; exits non-zero when a build or a test fails.
set -u
cd "$(dirname "$0")"
projects="stubs/Bricscad/Bricscad.vbproj 001_InstallStrucPLUS/src/InstallStrucPLUS.vbproj 002_StrucPLUS/src/StrucPLUS.vbproj stubs/AutoCAD/AutoCAD.vbproj 003_StrucPLUS/src/StrucPLUS.vbproj"
tests="tests/InstallerTests/InstallerTests.vbproj:build/tests/installer/Install/InstallerTests.dll
tests/BricscadPluginTests/BricscadPluginTests.vbproj:build/tests/bricscad/BricscadPluginTests.dll
tests/AutoCADPluginTests/AutoCADPluginTests.vbproj:build/tests/autocad/AutoCADPluginTests.dll"
for p in $projects $(for t in $tests; do echo "${t%%:*}"; done); do
  dotnet build "$p" -nologo -v q -clp:ErrorsOnly || { echo "build failed: $p"; echo "0 passed, 1 failed"; exit 1; }
done
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
# The tests get a registry (HKCU) of their own.
export HOME=$(mktemp -d) MONO_IOMAP=all PATH=$PWD/stubs/desktop:$PATH
passed=0; failed=0
for t in $tests; do
  out=$(xvfb-run -a mono "$runner" "${t#*:}" -noshadow -parallel none 2>&1); echo "$out"
  line=$(echo "$out" | grep -E "Total: [0-9]+" | tail -n 1)
  total=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/'); bad=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+), Failed: ([0-9]+).*/\1+\2/')
  [ -n "$line" ] || { total=1; bad=1; }
  failed=$((failed + bad)); passed=$((passed + total - bad))
done
echo "$passed passed, $failed failed"
[ "$failed" = 0 ]
