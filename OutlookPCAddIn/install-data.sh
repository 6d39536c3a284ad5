#!/bin/sh
# Installs the add-in's shipped data as the product's installer did: builds Default.vdb4, DBUpdates.vdb4
# and LicenseInfo.vdb4 (SQLite files, read through the VistaDB stand-in) from the SQL under data/ and puts
# them with ReleaseNotes.txt in CommonApplicationData\OutlookProjectCenter.
# Usage: install-data.sh [target-dir]   (default /usr/share/OutlookProjectCenter, Mono's CommonApplicationData
# as root). Needs the sqlite3 command-line tool (Debian package sqlite3).
# Existing files are replaced, so every run leaves the shipped state.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
data="$here/data"
target=${1:-/usr/share/OutlookProjectCenter}

command -v sqlite3 >/dev/null 2>&1 || { echo "install-data.sh: sqlite3 not found (apt-get install sqlite3)" >&2; exit 1; }
mkdir -p "$target"

build() { # build <sql> <database>: into a temporary file first, so a failed build leaves no half database
  rm -f "$2.tmp"
  sqlite3 -bail "$2.tmp" < "$1"
  mv -f "$2.tmp" "$2"
}

build "$data/Default.sql" "$target/Default.vdb4"
build "$data/DBUpdates.sql" "$target/DBUpdates.vdb4"
build "$data/LicenseInfo.sql" "$target/LicenseInfo.vdb4"
cp -f "$data/ReleaseNotes.txt" "$target/ReleaseNotes.txt"
# The update check asks its update site through the add-in's own proxy setting (tblCode PROXY/SETTINGS, as
# "Configure Updates" writes it), which points at the local update site (stubs/UpdateServer) on this machine.
proxy=${UPDATE_PROXY:-http://127.0.0.1:8765/}
sqlite3 "$target/Default.vdb4" ".parameter set @v 'UseProxy=1;UserID=;Pwd=;Domain=;Address=$proxy;'" \
  "INSERT INTO tblCode (CodeID, SystemID, strValue) VALUES ('PROXY', 'SETTINGS', @v);"
echo "Installed Default.vdb4, DBUpdates.vdb4, LicenseInfo.vdb4 and ReleaseNotes.txt in $target"
