#!/usr/bin/env bash
# Builds and starts the SQL Server stand-in and the site (start.sh) on fresh copies of the data in a temporary folder,
# runs the C# and the VB tests against them, then stops what it started and removes the folder.
set -uo pipefail
ROOT=$(cd "$(dirname "$0")" && pwd)
export RUN=$(mktemp -d)
"$ROOT/start.sh" >"$RUN.log" 2>&1 &
site=$!
trap 'kill $site 2>/dev/null; wait $site; rm -rf "$RUN" "$RUN.log"' EXIT
for page in WebForm14.aspx vb/WebForm1.aspx; do
	until [ "$(curl -s -o /dev/null -w '%{http_code}' "http://127.0.0.1:8080/$page")" = 200 ]; do
		kill -0 $site 2>/dev/null || { cat "$RUN.log"; exit 1; }
		sleep 2
	done
done
status=0
dotnet test "$ROOT/tests/WebApplication2.Tests" -nologo || status=1
dotnet test "$ROOT/tests/VbTests" -nologo || status=1
exit $status
