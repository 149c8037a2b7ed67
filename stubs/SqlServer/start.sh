#!/bin/bash
# Starts the SQL Server / Sybase stand-in (TDS on 127.0.0.1:1433, SQL Browser on UDP 1434) in the background.
# Catalogs are made afresh from db/*.sql under .data/; the log is .data/sqlserver.log.
cd "$(dirname "$0")/../.." || exit 1
dll=stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll
if [ ! -f "$dll" ] || [ -n "$(find stubs/SqlServer -name '*.cs' -newer "$dll")" ]; then
  dotnet build stubs/SqlServer/SqlServer.csproj -v q -nologo >/dev/null || exit 1
fi
pid=$(cat .data/sqlserver.pid 2>/dev/null)
if [ -n "$pid" ] && grep -q SqlServer.dll "/proc/$pid/cmdline" 2>/dev/null; then kill "$pid"; sleep 1; fi
mkdir -p .data
setsid nohup dotnet "$dll" --db db --data .data >.data/sqlserver.log 2>&1 &
pid=$!; echo $pid >.data/sqlserver.pid
for i in $(seq 1 120); do
  if grep -q 'listening on' .data/sqlserver.log; then echo "SQL stand-in up on 127.0.0.1:1433 (log .data/sqlserver.log)"; exit 0; fi
  kill -0 $pid 2>/dev/null || break
  sleep 0.5
done
echo "SQL stand-in did not start; see .data/sqlserver.log" >&2; exit 1
