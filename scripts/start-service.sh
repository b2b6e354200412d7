#!/usr/bin/env bash
# Starts the IxbeNix service under mono-service, Mono's host for ServiceBase; stop it with
# kill $(cat run/ixbenix.lock).
set -euo pipefail
source "$(dirname "$0")/env.sh"
cd "$here"
[ -e bin/IxbeNix.exe ] || dotnet build VeltanixDBU.slnx -nologo -v q
if [ -s "$run/ixbenix.lock" ] && kill -0 "$(cat "$run/ixbenix.lock")" 2>/dev/null; then
    echo "IxbeNix is already running (pid $(cat "$run/ixbenix.lock"))"; exit 0
fi
rm -f "$run/ixbenix.lock"
mono-service -l:"$run/ixbenix.lock" -d:"$here/bin" "$here/bin/IxbeNix.exe"
for _ in $(seq 1 50); do [ -s "$run/ixbenix.lock" ] && break; sleep 0.2; done
echo "IxbeNix started (pid $(cat "$run/ixbenix.lock")); event log: $run/eventlog"
