#!/usr/bin/env bash
# Builds everything and runs all tests from a clean checkout (Debian, dotnet SDK; run as root).
# Installs what a new machine lacks, installs the add-in's data files, and ends with "N passed, N failed".
set -u
cd "$(dirname "$0")"
need=""
for p in mono-devel libgdiplus xvfb xauth libmono-sqlite4.0-cil sqlite3; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq --no-install-recommends $need >/dev/null || exit 1
fi
export MONO_IOMAP=all
export XDG_DATA_HOME="$(mktemp -d)"          # this run's own LocalApplicationData and user.config
# Mono's file dialog remembers its last folder in ~/.mono/mwf_config; a folder left there by an earlier run and
# since deleted makes the dialog hang, so every run starts without it.
rm -f "$HOME/.mono/mwf_config"
[ -f OutlookPCAddIn/install-data.sh ] && { bash OutlookPCAddIn/install-data.sh || exit 1; }
dotnet build OutlookPCAddIn.sln -nologo -v q -clp:ErrorsOnly || exit 1
passed=0; failed=0; status=0
for project in ObroVik.ToolbarControls/tests/ObroVik.ToolbarControls.Tests.csproj \
               OutlookPCAddIn/tests/OutlookPCAddIn.Tests.vbproj; do
  for try in 1 2; do
    results="$(mktemp -d)"
    xvfb-run -a dotnet test "$project" --no-build -nologo --logger trx --results-directory "$results" \
      --blame-hang-timeout 2m
    rc=$?
    # Mono's WinForms can crash the test host natively (libgdiplus); such a run is made once more.
    if [ "$rc" -ne 0 ] && [ "$try" -eq 1 ] && grep -qs "Test host process crashed" "$results"/*.trx; then
      echo "run-tests.sh: the test host crashed in $project; running it once more"
      continue
    fi
    break
  done
  c=$(grep -ho '<Counters [^>]*' "$results"/*.trx)
  p=$(echo "$c" | sed -n 's/.* passed="\([0-9]*\)".*/\1/p'); f=$(echo "$c" | sed -n 's/.* failed="\([0-9]*\)".*/\1/p')
  passed=$((passed + ${p:-0})); failed=$((failed + ${f:-0}))
  [ "$rc" -eq 0 ] || status=1
done
echo "$passed passed, $failed failed"
[ "$status" -eq 0 ] && [ "$failed" -eq 0 ] && [ "$passed" -gt 0 ]
