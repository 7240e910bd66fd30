#!/usr/bin/env bash
# Builds the solution, serves a fresh copy of the site with its stand-ins (scripts/services.sh),
# runs the tests against it under Xvfb, and stops the services again.
set -eu
REPO="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"
cd "$REPO"

dotnet build NorviFen.sln

# The tests change the served site's web.config and settings.xml, so they get a copy of the site.
bash scripts/services.sh stop
SITE="$REPO/.run/test-site"
rm -rf "$SITE" "$REPO/.run/test-applicationHost.config"
mkdir -p "$SITE/data"
cp -r NorviFen/src/bin NorviFen/src/App_Browsers NorviFen/src/*.aspx NorviFen/src/Global.asax NorviFen/src/web.config "$SITE/"

trap 'bash scripts/services.sh stop' EXIT
bash scripts/services.sh start "$SITE"

export NORVIFEN_SITE="$SITE" EWS_STORE="$REPO/.run/exchange-store.xml" MONO_IOMAP=all \
       MONO_EVENTLOG_TYPE="local:$REPO/.run/eventlog" APPHOST_CONFIG="$REPO/.run/test-applicationHost.config" \
       PATH="$REPO/stubs/host:$PATH"
xvfb-run -a dotnet test tests/NorviFen.Tests/NorviFen.Tests.vbproj --no-build "$@"
