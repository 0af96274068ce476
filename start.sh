#!/usr/bin/env bash
# Starts the CAD host stand-in with every built plug-in loaded. Commands and the answers to their
# prompts come from standard input, or from the script file given as the first argument.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
dotnet build "$root/stubs/AutoCAD/Host/Host.vbproj" -v q -nologo >&2
# The data files each part ships (under NNN_Part/data/, laid out as in the user's documents folder,
# which is the home folder on Mono) are copied where the code looks for them, when not there yet.
for d in "$root"/0*/data; do [ -d "$d" ] && cp -rn "$d/." "$HOME/"; done
export MONO_IOMAP=all
host="$root/stubs/AutoCAD/Host/bin/Debug/net48/Host.exe"
if [ -n "${DISPLAY:-}" ]; then exec mono "$host" "$@"; else exec xvfb-run -a mono "$host" "$@"; fi
