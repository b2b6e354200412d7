#!/usr/bin/env bash
# Starts AlviLin as a user runs it: under Xvfb (or the current DISPLAY), as root.
set -euo pipefail
source "$(dirname "$0")/env.sh"
cd "$here"
[ -e bin/AlviLin.exe ] || dotnet build VeltanixDBU.slnx -nologo -v q
exec mono bin/AlviLin.exe "$@"
