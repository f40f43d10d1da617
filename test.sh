#!/usr/bin/env bash
# Starts the site (start.sh), runs the tests in tests/ against it, then stops what start.sh started.
cd "$(dirname "$0")"
trap ./stop.sh EXIT
./start.sh || exit 1
dotnet test tests/ 2>&1 | tee .run/test.log
status=${PIPESTATUS[0]}
# The plain closing line: N passed, N failed.
grep -oE "Failed: +[0-9]+, Passed: +[0-9]+" .run/test.log | tail -1 | awk -F'[:,] +' '{print $4 " passed, " $2 " failed"}'
exit "$status"
