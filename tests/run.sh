#!/usr/bin/env bash
# Builds and starts the site (../start.sh), runs the tests against it, then stops all it started.
cd "$(dirname "$0")/.."
if ./start.sh; then
  dotnet test tests/WebSicep.Tests.vbproj
  rc=$?
else
  rc=1
fi
./start.sh stop
exit $rc
