#!/usr/bin/env bash
# Builds src, stubs/ and tests/ (Zenverel.slnx) and runs the tests under xvfb-run, in the Italian
# culture that the program expects. Ends with "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")/.."
dotnet build Zenverel.slnx -c Release -nologo -v q || exit 1
runner=$(ls "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
cd tests/bin/Release/net48
PATH="$PWD:$PATH" LANG=it_IT.UTF-8 MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" \
    timeout 1500 mono "$runner" Zenverel.Tests.dll -noshadow -parallel none "$@" 2>&1 | grep -v "Gtk-WARNING\|fallback 'C' locale" | tee /tmp/zenverel-tests.txt
rc=${PIPESTATUS[0]}
totali=$(grep -o "Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*" /tmp/zenverel-tests.txt | tail -1 | grep -o "[0-9]*" | tr '\n' ' ')
read -r t e f s <<< "$totali"
[ -n "${t:-}" ] && echo "$((t - e - f - s)) passed, $((e + f)) failed, $s skipped"
exit $rc
