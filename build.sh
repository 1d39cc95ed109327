#!/bin/bash
# Builds every part (All.slnx) and runs every test assembly with xunit's console runner under
# Mono, in a virtual X display when there is none. Ends with "N passed, N failed".
set -e
cd "$(dirname "$0")"
dotnet build All.slnx -nologo -v quiet
runner=$(ls "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
tests=$(find */tests -path "*/bin/Debug/net48/*.Tests.dll" | sort)
results=$(mktemp -d)
export MONO_IOMAP=all
display=""
[ -n "$DISPLAY" ] || display="xvfb-run -a"
status=0
for t in $tests; do   # one runner a test assembly, so the windows of one part don't meet another's
    $display mono "$runner" "$t" -parallel none -noappdomain -xml "$results/$(basename "$t").xml" || status=$?
done
count() { cat "$results"/*.xml | grep -o '<assembly [^>]*' | grep -o " $1=\"[0-9]*\"" | grep -o '[0-9]*' | awk '{ n += $1 } END { print n + 0 }'; }
passed=$(count passed)
failed=$(( $(count failed) + $(count errors) ))
echo "$passed passed, $failed failed"
exit $status
