#!/usr/bin/env bash
# Starts the site as start.sh does (installing, building and making the database as needed), then runs the tests on it.
set -euo pipefail
cd "$(dirname "$0")"
bash start.sh
dotnet test tests/LabResult.Tests
