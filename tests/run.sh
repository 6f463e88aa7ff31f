#!/bin/sh
# Builds the program, the Windows API stand-in and the tests, then runs the tests under Mono and
# Xvfb with the stand-in: the start tests first, then the editor and engine tests, then exit.
set -e
cd "$(dirname "$0")/.."
bash stubs/build.sh
dotnet build tests/AppInput.Tests.vbproj -nologo -v q
runner="$(dotnet nuget locals global-packages -l | sed 's/^[^:]*: *//')/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
work=$(mktemp -d)
for stage in "-trait Stage=Start" "-notrait Stage=Start -notrait Stage=Exit" "-trait Stage=Exit"; do
    rm -f "$work/in" "$work/out" && mkfifo "$work/in"
    TMPDIR="$work" WIN32_STUB_INPUT="$work/in" WIN32_STUB_OUTPUT="$work/out" timeout -k 10 900 xvfb-run -a -s "-screen 0 1280x800x24" \
        stubs/run.sh "$runner" tests/bin/Debug/net48/AppInput.Tests.dll -noshadow -noappdomain $stage | tee -a "$work/log" || true
done
# xunit's summary lines, added up into one closing line
awk -F'[:,] *' '/Total: /{for(i=1;i<NF;i++){if($i~/Total$/)t+=$(i+1); if($i~/Failed$/||$i~/Errors$/)f+=$(i+1)}} END{print t-f " passed, " f " failed"; exit (f>0 || t==0)}' "$work/log"
