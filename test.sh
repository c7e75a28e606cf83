#!/usr/bin/env bash
# Starts the site, loads the tests' own rows and runs the tests against it over HTTP.
set -euo pipefail
cd "$(dirname "$0")"
./start.sh
PGPASSWORD=indent psql -q -h localhost -U indent -d indent -v ON_ERROR_STOP=1 -f tests/TestData.sql
SITE_URL="http://localhost:${PORT:-8080}" dotnet test tests/Tests.vbproj -nologo
