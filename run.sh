#!/usr/bin/env bash
# H1239MT 品目マスタメンテナンス
#   ./run.sh test   installs what is missing, builds, starts PostgreSQL and a virtual display,
#                   runs the tests, stops what it started; ends with "N passed, N failed"
#   ./run.sh start  builds, starts PostgreSQL with the schema and its first rows, then runs the
#                   program on $DISPLAY (no display: xvfb-run -a ./run.sh start)
set -u
cd "$(dirname "$0")"
TOP=$PWD
PGBIN=/usr/lib/postgresql/15/bin
PORT=$(grep -ao 'Port=[0-9]*' src/INI/初期設定.xml | cut -d= -f2)
PG=$TOP/.pg
# postgres must reach its folders; where it cannot enter this checkout, they go under /tmp
runuser -u postgres -- test -x "$TOP" 2>/dev/null || PG=/tmp/h1239mt-pg
export MONO_IOMAP=all

install() {
  local pkgs="" p
  for p in mono-devel libgdiplus xvfb xauth x11-utils xdotool fonts-ipafont-gothic postgresql-15; do
    dpkg -s "$p" >/dev/null 2>&1 || pkgs="$pkgs $p"
  done
  if [ -n "$pkgs" ]; then
    apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $pkgs >/dev/null || exit 1
  fi
}

db_start() {   # $1: database to create (and fill from db/schema.sql); $2 "fresh" drops it first
  mkdir -p "$PG/sock" && chown -R postgres "$PG"
  [ -f "$PG/data/PG_VERSION" ] || runuser -u postgres -- $PGBIN/initdb -D "$PG/data" -A trust -U postgres -E UTF8 >/dev/null || exit 1
  # a server that already answers on the port (this checkout's or another's) is used as it is
  if ! $PGBIN/pg_isready -q -h 127.0.0.1 -p $PORT; then
    runuser -u postgres -- $PGBIN/pg_ctl -D "$PG/data" -l "$PG/log" -w \
      -o "-p $PORT -k $PG/sock -c listen_addresses=127.0.0.1" start >/dev/null || exit 1
    STARTED=1
  fi
  local psql="$PGBIN/psql -q -h 127.0.0.1 -p $PORT -U postgres"
  [ "${2:-}" = fresh ] && $psql -c "DROP DATABASE IF EXISTS $1" >/dev/null
  $psql -tc "SELECT 1 FROM pg_database WHERE datname = '$1'" | grep -q 1 || $psql -c "CREATE DATABASE $1" >/dev/null
  $psql -d "$1" -v ON_ERROR_STOP=1 -f db/schema.sql >/dev/null || exit 1
}

db_stop() {
  [ -n "${STARTED:-}" ] && runuser -u postgres -- $PGBIN/pg_ctl -D "$PG/data" -m fast stop >/dev/null
}

case "${1:-}" in
  test)
    install
    dotnet build tests/H1239MT.Tests.vbproj -c Release -v q -nologo || exit 1
    OUT=tests/bin/Release/net48
    cp src/INI/初期設定.xml "$OUT/INI/"   # the tests' runs write it back at each F1
    sed -i 's/Database=h1239mt</Database=h1239mt_test</' "$OUT/INI/初期設定.xml"
    db_start h1239mt_test fresh
    timeout 1200 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$OUT/xunit.console.exe" "$OUT/H1239MT.Tests.dll" \
      -noshadow -parallel none -xml "$OUT/results.xml"
    rc=$?
    db_stop
    line=$(grep -o '<assembly [^>]*>' "$OUT/results.xml" 2>/dev/null)
    passed=$(echo "$line" | grep -o ' passed="[0-9]*"' | grep -o '[0-9]*')
    failed=$(echo "$line" | grep -o ' failed="[0-9]*"' | grep -o '[0-9]*')
    echo "${passed:-0} passed, ${failed:-1} failed"
    [ $rc -eq 0 ] && [ "${failed:-1}" = 0 ] && [ "${passed:-0}" != 0 ]
    ;;
  start)
    install
    dotnet build src/H1239MT.vbproj -c Release -v q -nologo || exit 1
    db_start h1239mt
    mono src/bin/Release/net48/H1239MT.exe
    ;;
  *)
    echo "usage: ./run.sh test | start" >&2
    exit 2
    ;;
esac
