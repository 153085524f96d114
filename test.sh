#!/usr/bin/env bash
# Builds everything, starts the site on its own port with a new database in .site-test, runs all
# tests against it, and stops it again. Exit status: that of dotnet test.
set -euo pipefail
cd "$(dirname "$0")"
export SITE=$PWD/.site-test PORT=${TEST_PORT:-8090}
bash stop.sh
rm -rf "$SITE"
trap 'bash stop.sh' EXIT
bash start.sh
OPD_URL=http://127.0.0.1:$PORT OPD_DB=$SITE/App_Data/opd.db dotnet test tests/App.Tests
