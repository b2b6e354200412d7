#!/usr/bin/env bash
# Builds both programs, the stand-ins and the tests, and runs the tests.
set -uo pipefail
# The tests have a SQL Server stand-in and an SMTP server of their own, beside those the programs use.
top="$(cd "$(dirname "$0")/.." && pwd)"
export TDS_PORT=14330 TDS_DATABASES=VeltanixTest TDS_DIR="$top/run/tds-test"
export SMTP_PORT=2526 SMTP_LOG="$top/run/smtp-test.log" SERVICES_DIR="$top/run/services-test"
# Test stand-ins left by an earlier run, of this or another checkout, write elsewhere: they are replaced.
pkill -f "server.py --port $TDS_PORT|DebuggingServer 127.0.0.1:$SMTP_PORT" && sleep 1
source "$(dirname "$0")/env.sh"
cd "$here"
dotnet build VeltanixDBU.slnx -nologo -v q || exit 1
dotnet test VeltanixDBU.slnx --no-build -nologo 2>&1 | tee "$run/test.log"
status=${PIPESTATUS[0]}
line=$(grep -E '(Passed|Failed)!' "$run/test.log" | tail -1)
passed=$(sed -n 's/.*Passed: *\([0-9]*\).*/\1/p' <<<"$line")
failed=$(sed -n 's/.*Failed: *\([0-9]*\).*/\1/p' <<<"$line")
echo "${passed:-0} passed, ${failed:-0} failed"
exit $status
