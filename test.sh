#!/bin/bash
# Builds both projects, the stand-ins and the tests, then runs every NUnit test project under Mono
# (in Xvfb, since some tests create forms), with the test certificates of the registry stand-in
# installed in Mono's stores. Prints "N passed, N failed" at the end.
set -e
here=$(cd "$(dirname "$0")" && pwd)
cd "$here"
dotnet build Legalia2.slnx -nologo -v q -clp:ErrorsOnly
./legalia2.sh --preparar
stubs/RegistryServer/test-cert.sh > /dev/null
export MONO_IOMAP=all
log=$(mktemp)
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/nunit.consolerunner/3.16.3/tools/nunit3-console.exe"
set +e
xvfb-run -a mono "$runner" tests/*/bin/Debug/net48/*.Tests.dll --noresult --labels=Before --timeout=120000 --agents=1 > $log 2>&1
rc=$?
set -e
cat $log
passed=$(grep -m1 -oP 'Passed: \K[0-9]+' $log || echo 0)
failed=$(grep -m1 -oP 'Failed: \K[0-9]+' $log || echo 0)
echo "$passed passed, $failed failed"
exit $rc
