#!/usr/bin/env bash
# Starts a fresh database and its SQL Server stand-in, builds everything and runs the tests under Xvfb.
set -euo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
bash scripts/database.sh --fresh
xvfb-run -a dotnet test ZenmeVan.sln
