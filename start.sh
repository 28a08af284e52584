#!/usr/bin/env bash
# Builds and starts the whole site: the SQL Server stand-in (127.0.0.1:1433), fastcgi-mono-server4 with the C# part at /
# and the VB part at /vb, and nginx on http://127.0.0.1:8080/. The site runs from copies of the web roots in the run
# folder ($RUN, default ./run), which is also the working folder that the report paths resolve in. Ctrl-C stops it.
set -euo pipefail
ROOT=$(cd "$(dirname "$0")" && pwd)
RUN=${RUN:-$ROOT/run}
dotnet build "$ROOT/src" -nologo -v q
dotnet build "$ROOT/vb" -nologo -v q
dotnet build "$ROOT/stubs/SqlServer" -nologo -v q -o "$ROOT/stubs/SqlServer/bin"
rm -rf "$RUN"
mkdir -p "$RUN/data" "$RUN/site" "$RUN/tmp" "$RUN/D:/ReportTemplate" "$RUN/D:/Report" "$RUN/D:\\Report\\"
for part in src vb; do cp -r "$ROOT/$part" "$RUN/site/$part"; rm -rf "$RUN/site/$part/obj"; done
# "D:/ReportTemplate/x.xls" is a path under the folder D:, "D:\\ReportTemplate\\x.xls" one file name on Linux.
for f in "$ROOT"/src/ReportTemplate/*.xls; do
	cp "$f" "$RUN/D:/ReportTemplate/"
	cp "$f" "$RUN/D:\\ReportTemplate\\$(basename "$f")"
done
cd "$RUN"
pids=()
trap 'kill "${pids[@]}" 2>/dev/null; wait' EXIT INT TERM
dotnet "$ROOT/stubs/SqlServer/bin/SqlServer.dll" "$ROOT/db" "$RUN/data" >sqlserver.log 2>&1 & pids+=($!)
fastcgi-mono-server4 /applications=/:"$RUN/site/src",/vb:"$RUN/site/vb" /socket=tcp:127.0.0.1:9000 >fastcgi.log 2>&1 & pids+=($!)
nginx -p "$RUN/" -c "$ROOT/nginx.conf" & pids+=($!)
echo "site: http://127.0.0.1:8080/ (C#), http://127.0.0.1:8080/vb/ (VB); logs in $RUN"
wait -n
