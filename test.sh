#!/usr/bin/env bash
# Builds and starts the site and its database (start.sh), then runs the tests against them.
set -euo pipefail
cd "$(dirname "$0")"
bash start.sh
dotnet test tests/Tests.vbproj
