#!/usr/bin/env bash
# Starts the program against the SQL Server stand-in. The data lives in ${HOTEL_FILE:-hotel.db};
# a new file is a fresh database made from database/schema.sql.
set -euo pipefail
cd "$(dirname "$0")"
port=${HOTEL_PORT:-14330}
dotnet build stubs/TdsServer/TdsServer.vbproj -v q -nologo
dotnet build FrontOffice/FrontOffice.vbproj -v q -nologo
log=$(mktemp)
dotnet stubs/TdsServer/bin/Debug/net10.0/TdsServer.dll --port "$port" --user sa --password Front0ffice \
  --database HotelDb --schema database/schema.sql --file "${HOTEL_FILE:-hotel.db}" >"$log" 2>&1 &
server=$!
trap 'kill $server 2>/dev/null || true' EXIT
for _ in $(seq 100); do grep -q listening "$log" && break; sleep 0.2; done
mono FrontOffice/bin/Debug/net48/FrontOffice.exe "127.0.0.1,$port" HotelDb sa Front0ffice
