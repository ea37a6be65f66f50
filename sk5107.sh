#!/usr/bin/env bash
# SK5107 店別在庫回転表: set-up, build and test, or set-up, build and start.
#   bash sk5107.sh test    installs what is missing, starts PostgreSQL, CUPS (printer PDF) and Xvfb, builds, runs the tests
#   bash sk5107.sh start   the same set-up and build, then starts SK5107.exe under Mono
set -euo pipefail
cd "$(dirname "$0")"
top=$(pwd)

need=()
for p in mono-complete xvfb postgresql cups printer-driver-cups-pdf fonts-ipafont-gothic; do
  dpkg -s "$p" >/dev/null 2>&1 || need+=("$p")
done
if [ ${#need[@]} -gt 0 ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq --no-install-recommends "${need[@]}" >/dev/null
fi

# PostgreSQL (the suite's database stand-in) on localhost, loaded from stubs/db
pg_ctlcluster 15 main start 2>/dev/null || true
until pg_isready -q -h localhost; do sleep 1; done
runuser -u postgres -- psql -q -c "DO \$\$BEGIN IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'nns') THEN CREATE ROLE nns LOGIN PASSWORD 'nns'; END IF; END\$\$;"
runuser -u postgres -- psql -tAc "SELECT 1 FROM pg_database WHERE datname = 'nns_mate'" | grep -q 1 || runuser -u postgres -- createdb -O nns nns_mate
export PGPASSWORD=nns
psql -q -h localhost -U nns nns_mate -c "SELECT 1 FROM systm" >/dev/null 2>&1 ||
  psql -q -h localhost -U nns nns_mate -f stubs/db/schema.sql -f stubs/db/seed.sql >/dev/null

# CUPS with the cups-pdf printer PDF (output in ~/PDF)
pgrep -x cupsd >/dev/null || cupsd
until lpstat -r 2>/dev/null | grep -q "is running"; do sleep 1; done
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF

# a display
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:99
  pgrep -f "Xvfb :99" >/dev/null || (Xvfb :99 -screen 0 1280x1024x24 -noreset >/dev/null 2>&1 &)
  sleep 1
fi
export MONO_IOMAP=all

case "${1:-}" in
  test)
    dotnet build tests/SK5107.Tests.vbproj -v q -nologo
    runner=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472)
    mono "$runner/xunit.console.exe" tests/bin/Debug/net48/SK5107.Tests.exe -noshadow -parallel none
    ;;
  start)
    dotnet build src/SK5107.vbproj -v q -nologo
    mono src/bin/Debug/net48/SK5107.exe
    ;;
  *) echo "usage: bash sk5107.sh test|start"; exit 2 ;;
esac
