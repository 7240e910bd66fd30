#!/usr/bin/env bash
# Starts the management tool from the site's bin folder (build first: dotnet build NorviFen.sln),
# under Xvfb when there is no display. It edits NorviFen/src/web.config and data/settings.xml.
set -eu
REPO="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"
mkdir -p "$REPO/.run/eventlog"
export MONO_IOMAP=all MONO_EVENTLOG_TYPE="local:$REPO/.run/eventlog" PATH="$REPO/stubs/host:$PATH"
TOOL="$REPO/NorviFen/src/bin/NorviFenMgmtTool.exe"
if [ -n "${DISPLAY:-}" ]; then exec mono "$TOOL"; else exec xvfb-run -a mono "$TOOL"; fi
