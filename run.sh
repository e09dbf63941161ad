#!/usr/bin/env bash
# DORSAZA run script: starts a local MariaDB (data folder .data/ inside the work tree), loads the
# schema, writes dorsaza.config, builds, runs the tests or a program under Mono, and stops the server.
#   bash run.sh test              build everything and run the tests
#   bash run.sh start NAME [ARGS] build and start a program (see README)
#   bash run.sh db                start the database only and wait (Ctrl-C stops it)
set -u
cd "$(dirname "$0")"
ROOT=$PWD
DATA=$ROOT/.data
PORT=${DORSAZA_DB_PORT:-3306}
SOCK=$DATA/mysqld.sock
DBUSER=dorsaza
DBPASS=${DORSAZA_DB_PASSWORD:-dorsaza}
export DORSAZA_TEST_CS="Server=127.0.0.1;Port=$PORT;Database=DORSAZA;Uid=$DBUSER;Pwd=$DBPASS;SslMode=None"
export MONO_IOMAP=all
STARTED=

sql() { mariadb --socket="$SOCK" -uroot "$@"; }

db_start() {
  if [ ! -d "$DATA/mysql" ]; then
    mkdir -p "$DATA"
    mariadb-install-db --datadir="$DATA" --user="$(id -un)" --lower-case-table-names=1 --auth-root-authentication-method=socket >/dev/null || exit 1
  fi
  if ! sql -e 'select 1' >/dev/null 2>&1; then
    mariadbd --datadir="$DATA" --user="$(id -un)" --port="$PORT" --bind-address=127.0.0.1 --socket="$SOCK" \
      --pid-file="$DATA/mysqld.pid" --sql-mode=MSSQL --lower-case-table-names=1 --character-set-server=utf8mb4 --log-error="$DATA/mysqld.err" &
    STARTED=1
    for _ in $(seq 60); do sql -e 'select 1' >/dev/null 2>&1 && break; sleep 1; done
  fi
  sql -e "CREATE DATABASE IF NOT EXISTS DORSAZA CHARACTER SET utf8mb4;
    CREATE USER IF NOT EXISTS '$DBUSER'@'127.0.0.1' IDENTIFIED BY '$DBPASS';
    CREATE USER IF NOT EXISTS '$DBUSER'@'localhost' IDENTIFIED BY '$DBPASS';
    GRANT ALL ON DORSAZA.* TO '$DBUSER'@'127.0.0.1'; GRANT ALL ON DORSAZA.* TO '$DBUSER'@'localhost';" || exit 1
  for f in schema/*.sql; do [ -f "$f" ] && { sql DORSAZA < "$f" || exit 1; }; done
  # the current user of the SDK is the row of the operating-system account that runs the programs
  sql DORSAZA -e "INSERT INTO Sicurezza (Utente, Password, Amministratore) SELECT '$(id -un)', '', 1 FROM DUAL
    WHERE NOT EXISTS (SELECT 1 FROM Sicurezza WHERE Utente='$(id -un)')" 2>/dev/null
  printf '%s' "$DORSAZA_TEST_CS" > dorsaza.config
}

db_stop() {
  [ -n "$STARTED" ] && [ -f "$DATA/mysqld.pid" ] && kill "$(cat "$DATA/mysqld.pid")" 2>/dev/null && sleep 2
  return 0
}
trap db_stop EXIT

gui() { if [ -n "${DISPLAY:-}" ]; then "$@"; else xvfb-run -a "$@"; fi; }

build() { dotnet build DORSAZA.sln -v q -nologo 2>&1 | grep -E 'error|Build succeeded|FAILED' | sort -u; return "${PIPESTATUS[0]}"; }

case "${1:-test}" in
  test)
    build || exit 1
    db_start
    mkdir -p tests/results
    gui mono "$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
      tests/bin/Debug/DORSAZA.Tests.dll -xml tests/results/results.xml -noshadow -parallel none ${TESTS_FILTER:-}
    rc=$?
    grep -o '<assembly [^>]*>' tests/results/results.xml | sed -E 's/.*passed="([0-9]+)".*failed="([0-9]+)".*/\1 passed, \2 failed/;s/.*failed="([0-9]+)".*passed="([0-9]+)".*/\2 passed, \1 failed/'
    exit $rc ;;
  db)
    db_start; echo "MariaDB on 127.0.0.1:$PORT, database DORSAZA; Ctrl-C stops it"; wait ;;
  start)
    shift; name=${1:-}; shift || true
    build >/dev/null || { echo "build failed"; exit 1; }
    db_start
    case "$name" in
      stidesigner)   gui mono StiDesigner/src/bin/Debug/StiDesigner.exe "$@" ;;
      styledesigner) gui mono StyleDesigner/src/bin/Debug/StyleDesigner.exe "$@" ;;
      sample1)       gui mono WindowsApplication_Sample1/src/bin/Debug/WindowsApplication_Sample1.exe ;;
      compact)       gui mono DALVOTEC.DORSAZA.CompactAccessDatabase/src/bin/Debug/DALVOTEC.DORSAZA.CompactAccessDatabase.exe "$@" ;;
      ecrexample)    mono examples/EcrExample/bin/Debug/EcrExample.exe ;;
      softwareservice) mono stubs/SoftwareService/bin/Debug/SoftwareService.exe "$@" ;;
      notifier)      mono stubs/SoftwareService/bin/Debug/SoftwareService.exe & svc=$!; sleep 2
                     gui mono DALVOTEC.DORSAZA.Notifier/src/bin/Debug/DALVOTEC.DORSAZA.Notifier.exe; kill $svc ;;
      website)       mono examples/WebSite/bin/DORSAZA.WebSite.exe "$@" ;;
      dorsazawcf)    mono stubs/DorsazaWcf/bin/Debug/DorsazaWcf.exe "$@" ;;
      weltavik)      mono stubs/DorsazaWcf/bin/Debug/DorsazaWcf.exe & wcf=$!; sleep 3
                     WCF_url=http://127.0.0.1:8084/DORSAZA.svc gui mono WeltaVik/src/bin/Debug/WeltaVik.exe; kill $wcf ;;
      eliminazero)   gui mono EliminaArticoliQuantitaZeroMagazzino/src/bin/Debug/EliminaArticoliQuantitaZeroMagazzino.exe ;;
      panel)         gui mono DALVOTEC.DORSAZA.PannelloDiControllo.DORSAZA/src/bin/Debug/DALVOTEC.DORSAZA.PannelloDiControllo.DORSAZA.exe ;;
      dbpanel)       gui mono DALVOTEC.DORSAZA.PannelloDiControllo.Database/src/bin/Debug/DALVOTEC.DORSAZA.PannelloDiControllo.Database.exe ;;
      excel)         gui mono examples/ExcelExample/bin/Debug/ExcelExample.exe "$@" ;;
      comexample)    mono examples/ComExample/bin/Debug/ComExample.exe ;;
      *) echo "unknown program: $name"; exit 2 ;;
    esac ;;
  *) echo "usage: bash run.sh test | start NAME | db"; exit 2 ;;
esac
