#!/usr/bin/env bash
# Stand-in for the host CAD program (Jw_cad), which cannot run here. It does the host's part of
# the BAT file and no more: it puts the elements the host would write (stubs/jwc_temp.txt) beside
# the built program, starts the tool with the number argument, and when the tool has ended prints
# the temp.txt it wrote, which the host would draw.
here="$(cd "$(dirname "$0")" && pwd)"
cd "$here/../src/bin/Debug/net48" || exit 1
cp "$here/jwc_temp.txt" jwc_temp.txt
rm -f temp.txt
mono LANRIRIX.exe ${1+"$1"}
if [ -f temp.txt ]; then cat temp.txt; else echo "(no temp.txt written)"; fi
