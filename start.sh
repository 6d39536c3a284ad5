#!/usr/bin/env bash
# Starts the program: installs the add-in's data files, builds, starts the local update site (the add-in's
# update check reaches it through its proxy setting) and runs the host example with a mailbox file.
# Usage: bash start.sh [mailbox file]   (default stubs/Outlook/example.mailbox)
set -eu
cd "$(dirname "$0")"
bash OutlookPCAddIn/install-data.sh
dotnet build OutlookPCAddIn.sln -nologo -v q -clp:ErrorsOnly
export MONO_IOMAP=all
mono stubs/UpdateServer/bin/Debug/UpdateServer.exe 3.0.0.0 8765 < <(sleep infinity) &
site=$!
trap 'pkill -P $site; kill $site 2>/dev/null' EXIT
mono stubs/OutlookHost/bin/Debug/OutlookHost.exe "${1:-stubs/Outlook/example.mailbox}"
