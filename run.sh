#!/usr/bin/env bash
# bash run.sh test  : installs what is missing, builds everything and runs all tests under Xvfb.
# bash run.sh start : builds, starts the SQL Server stand-in with the sample data, opens the program.
set -euo pipefail
cd "$(dirname "$0")"
packages=(mono-complete xvfb xauth libgdiplus libsqlite3-0)
if ! dpkg -s "${packages[@]}" >/dev/null 2>&1; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${packages[@]}" >/dev/null
fi
export MONO_IOMAP=all

case "${1:-}" in
test)
  dotnet build tests/SEBomReports.Tests.vbproj -nologo -v q
  runner="$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
  out=$(mktemp)
  set +e
  xvfb-run -a mono "$runner" tests/bin/Debug/net48/SEBomReports.Tests.dll -noshadow 2>&1 | tee "$out"
  status=${PIPESTATUS[0]}
  set -e
  counts=$(sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' "$out")
  [ -n "$counts" ] || exit 1
  read -r total errors failed skipped <<<"$counts"
  echo "$((total - errors - failed - skipped)) passed, $((errors + failed)) failed, $skipped skipped"
  exit "$status"
  ;;
start)
  dotnet build src/SEBomReports.vbproj -nologo -v q
  dotnet build stubs/SqlServer/SqlServerStub.vbproj -nologo -v q
  mono stubs/SqlServer/bin/Debug/net48/SqlServerStub.exe 1433 sa sa db/BomFull.sql stubs/SqlServer/SampleData.sql &
  stand_in=$!
  trap 'kill $stand_in' EXIT
  until (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null; do kill -0 $stand_in; sleep 0.2; done
  mono src/bin/Debug/net48/SEBomReports.exe
  ;;
*)
  echo "usage: bash run.sh test|start" >&2
  exit 2
  ;;
esac
