#!/usr/bin/env bash
# Installs what MT2701 needs (Mono, Xvfb, a Japanese font, PostgreSQL), starts PostgreSQL, loads
# db/MT2701.sql, builds the program and runs the tests under Xvfb.
set -euo pipefail
cd "$(dirname "$0")/.."
need=0
for c in mono xvfb-run pg_ctlcluster xdotool; do command -v "$c" >/dev/null || need=1; done
[ -f /usr/lib/mono/4.5/I18N.CJK.dll ] && [ -d /usr/share/fonts/opentype/ipafont-gothic ] || need=1
if [ "$need" = 1 ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-devel libmono-i18n4.0-all xvfb xdotool fonts-ipafont-gothic postgresql >/dev/null
fi
ver=$(ls /etc/postgresql | sort -n | tail -1)
# A cluster left by a killed server may not start again: then its stale socket lock goes, and if
# it still fails the cluster is made anew (the database is loaded from db/MT2701.sql below anyway).
pg_isready -q -h localhost || pg_ctlcluster "$ver" main start || {
  rm -f /var/run/postgresql/.s.PGSQL.*
  pg_ctlcluster "$ver" main start || { pg_dropcluster --stop "$ver" main; pg_createcluster "$ver" main --start; }
}
for i in $(seq 1 30); do pg_isready -q -h localhost && break; sleep 1; done
su postgres -c "psql -qc \"DO \\\$\\\$ BEGIN IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'mt2701') THEN CREATE ROLE mt2701 LOGIN PASSWORD 'mt2701'; END IF; END \\\$\\\$;\""
su postgres -c "psql -tAc \"SELECT 1 FROM pg_database WHERE datname = 'mt2701'\"" | grep -q 1 || su postgres -c "createdb -O mt2701 mt2701"
PGPASSWORD=mt2701 psql -q -h localhost -U mt2701 -d mt2701 -v ON_ERROR_STOP=1 -f db/MT2701.sql
export MONO_IOMAP=all
# A test that hangs (a dialog that never closes) fails after 5 minutes instead of holding the run.
xvfb-run -a timeout 1800 dotnet test tests/MT2701.Tests.vbproj --blame-hang-timeout 5min --blame-hang-dump-type none
