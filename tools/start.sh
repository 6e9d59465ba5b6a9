#!/usr/bin/env bash
# Starts the Contract Registry in its host start (ContoHost): the private MariaDB (tools/db.sh, port CR_DB_PORT,
# default 3307; the database is made from the schema when missing), then ContoHost.exe under Mono (under
# xvfb-run when there is no $DISPLAY). The database server is stopped when the program ends.
set -uo pipefail
top=$(cd "$(dirname "$0")/.." && pwd)
cd "$top"
export MONO_IOMAP=all
if [ -n "${CR_DB_PORT:-}" ] && [ -z "${CR_CONNECTION_STRING:-}" ]; then
  export CR_CONNECTION_STRING="Server=127.0.0.1;Port=$CR_DB_PORT;Database=${CR_DB_NAME:-contractregistry};User ID=root;SslMode=None;AllowUserVariables=true;CharSet=utf8mb4"
fi
host=GardatraContoContractRegistry/stubs/ContoHost
dotnet build "$host/ContoHost.csproj" -nologo -v q || exit 1
bash tools/db.sh start || exit 1
trap 'bash tools/db.sh stop' EXIT
run=()
[ -z "${DISPLAY:-}" ] && run=(xvfb-run -a)
"${run[@]}" mono "$host/bin/Debug/net48/ContoHost.exe"
