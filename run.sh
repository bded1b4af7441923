#!/usr/bin/env bash
# The suite's one entry point.
#   ./run.sh test         installs what is needed, builds everything and runs all tests
#   ./run.sh start NAME   starts one program (LabAutoAdmission, LabCallerManager, LabCaller,
#                         LabAdmin, LabResults, LabSetup) with the database and a display
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$PWD
BIN=$ROOT/bin
DBDIR=${LAB_DB_DIR:-/tmp/labsuite-db}
export MONO_IOMAP=all
export LAB_SPEECH_DIR=${LAB_SPEECH_DIR:-/tmp/labsuite-speech}

install() {
  local pkgs="mono-complete mariadb-server xvfb libgdiplus espeak-ng cups printer-driver-cups-pdf"
  dpkg -s $pkgs >/dev/null 2>&1 && return
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y $pkgs
}

build() {
  dotnet build "$ROOT/LabSuite.slnx" -nologo -v q
}

database() {
  if ! mysql --protocol=tcp -h127.0.0.1 -ulab -plab -e '' labdata >/dev/null 2>&1; then
    if [ ! -d "$DBDIR/mysql" ]; then
      mkdir -p "$DBDIR"
      mariadb-install-db --user=root --datadir="$DBDIR" >/dev/null
    fi
    mysqld --user=root --datadir="$DBDIR" --socket="$DBDIR/mysqld.sock" --bind-address=127.0.0.1 \
      --port=3306 --pid-file="$DBDIR/mysqld.pid" >"$DBDIR/mysqld.log" 2>&1 &
    for _ in $(seq 60); do mysqladmin --socket="$DBDIR/mysqld.sock" ping >/dev/null 2>&1 && break; sleep 1; done
    mysql --socket="$DBDIR/mysqld.sock" -e "CREATE DATABASE IF NOT EXISTS labdata;
      CREATE USER IF NOT EXISTS 'lab'@'localhost' IDENTIFIED BY 'lab';
      CREATE USER IF NOT EXISTS 'lab'@'127.0.0.1' IDENTIFIED BY 'lab';
      GRANT ALL ON \`lab%\`.* TO 'lab'@'localhost'; GRANT ALL ON \`lab%\`.* TO 'lab'@'127.0.0.1';"
  fi
  mysql --protocol=tcp -h127.0.0.1 -ulab -plab labdata < "$ROOT/004_LabEngine/src/schema.sql"
}

printer() {
  pgrep -x cupsd >/dev/null || cupsd
  lpstat -v PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
}

display() {
  if [ -z "${DISPLAY:-}" ]; then
    pgrep -x Xvfb >/dev/null || rm -f /tmp/.X91-lock /tmp/.X11-unix/X91
    Xvfb :91 -screen 0 1280x1024x24 -noreset >/dev/null 2>&1 &
    export DISPLAY=:91
    sleep 1
  fi
}

case "${1:-}" in
  test)
    install; build; database; printer; display
    cd "$BIN"
    mono "$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" Tests.dll -noshadow
    ;;
  start)
    install; [ -f "$BIN/$2.exe" ] || build; database; printer; display
    cd "$BIN"
    exec mono "$2.exe" "${@:3}"
    ;;
  *) sed -n 2,6p "$0"; exit 2 ;;
esac
