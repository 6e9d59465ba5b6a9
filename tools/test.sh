#!/usr/bin/env bash
# Builds every project of the solution and runs all tests, against a fresh private MariaDB.
set -uo pipefail
top=$(cd "$(dirname "$0")/.." && pwd)
cd "$top"
export CR_DB_PORT=${CR_DB_PORT:-3307} CR_DB_NAME=${CR_DB_NAME:-contractregistry_test}
export CR_CONNECTION_STRING="Server=127.0.0.1;Port=$CR_DB_PORT;Database=$CR_DB_NAME;User ID=root;SslMode=None;AllowUserVariables=true;CharSet=utf8mb4"
export MONO_IOMAP=all
bash tools/db.sh start fresh || exit 1
trap 'bash tools/db.sh stop' EXIT
dotnet build Solution.slnx -nologo -v q || exit 1
# A test still running after 3 minutes is a hang: the blame collector names it and ends the run (no dump).
xvfb-run -a dotnet test Solution.slnx --no-build -nologo --logger "console;verbosity=normal" \
  --blame-hang-timeout 3m --blame-hang-dump-type none
