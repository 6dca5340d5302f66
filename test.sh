#!/bin/bash
# Builds every project, starts the site in the background for the page tests,
# runs the tests of all parts and stops the site by its process id.
set -e
cd "$(dirname "$0")"
export SITE_PORT=${SITE_PORT:-8080} FASTCGI_PORT=${FASTCGI_PORT:-9000}
XUNIT=~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe
for PROJECT in 001_*/tests 001_*/example 003_DrpDownErrorTest/tests; do
    dotnet build "$PROJECT" -v q -nologo
done
003_DrpDownErrorTest/site.sh > site.log 2>&1 &
SITE_PID=$!
trap 'kill $SITE_PID 2>/dev/null; wait $SITE_PID 2>/dev/null || true' EXIT
for PORT in $FASTCGI_PORT $SITE_PORT; do
    for TRY in $(seq 120); do
        bash -c "exec 3<>/dev/tcp/127.0.0.1/$PORT" 2>/dev/null && break
        kill -0 $SITE_PID 2>/dev/null || { cat site.log; exit 1; }
        sleep 0.5
    done
done
mono $XUNIT 001_*/tests/bin/Debug/net48/Fensarix.Web.jQuery.Tests.dll
mono $XUNIT 003_DrpDownErrorTest/tests/bin/Debug/net48/DrpDownErrorTest.Tests.dll
