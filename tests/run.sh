#!/bin/bash
# Builds everything and runs the tests under Mono and Xvfb; ends with "N passed, N failed".
set -e
cd "$(dirname "$0")/.."
dotnet build RenreNex.slnx -nologo -v q -clp:ErrorsOnly
bin=tests/RenreNex.Tests/bin/Debug/net48
runner=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
xml=$(mktemp)
set +e
# The config folder (Mono: /usr/share/<Company>) gets a private empty tmpfs for the run.
cfg="/usr/share/Mibera System Engineering"
mkdir -p "$cfg"
(cd $bin && timeout 1200 unshare -m sh -c 'mount -t tmpfs none "$0" && exec xvfb-run -a mono "$@"' "$cfg" "$runner" RenreNex.Tests.dll -noshadow -parallel none -xml "$xml" "$@")
rc=$?
set -e
passed=$(grep -o 'passed="[0-9]*"' "$xml" | head -1 | tr -dc 0-9)
failed=$(grep -o 'failed="[0-9]*"' "$xml" | head -1 | tr -dc 0-9)
echo "${passed:-0} passed, ${failed:-0} failed"
exit $rc
