#!/bin/bash
# Serves the page on a freshly loaded database, runs the tests against it, then stops the servers.
set -e
cd "$(dirname "$0")"
FRESH_DB=1 ./start.sh
trap 'kill $(cat run/*.pid) 2> /dev/null; dotnet build-server shutdown > /dev/null 2>&1' EXIT
dotnet test tests -nologo
