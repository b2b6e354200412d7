#!/usr/bin/env bash
# Starts the IxbeNix service under mono-service, Mono's host for ServiceBase; stop it with
# kill $(cat run/ixbenix.lock).
set -euo pipefail
source "$(dirname "$0")/env.sh"
cd "$here"
[ -e bin/IxbeNix.exe ] || dotnet build VeltanixDBU.slnx -nologo -v q
mono-service -l:"$run/ixbenix.lock" -d:"$here/bin" "$here/bin/IxbeNix.exe"
echo "IxbeNix started (pid $(cat "$run/ixbenix.lock")); event log: $run/eventlog"
