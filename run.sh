#!/usr/bin/env bash
# One entry point: `./run.sh test` builds everything and runs all tests;
# `./run.sh start` starts MariaDB and the FTP server, then the program.
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$(pwd)
FTP_ROOT=${FTP_ROOT:-/tmp/ftpupgradekit-ftp}
FTP_USER=${FTP_USER:-ftpuser}
FTP_PASS=${FTP_PASS:-ftppass}
export MONO_IOMAP=all

start_mariadb() {
  if ! mysqladmin ping >/dev/null 2>&1; then
    mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld
    (mysqld_safe --user=mysql >/tmp/ftpupgradekit-mysqld.log 2>&1 &)
    for _ in $(seq 60); do mysqladmin ping >/dev/null 2>&1 && break; sleep 1; done
  fi
  mysql -uroot < src/Database/schema.sql
  (echo "SET @banners='file://$ROOT/src/Database/banners';"; cat src/Database/example-member.sql) | mysql -uroot ftpupgradekit
}

start_ftp() {
  mkdir -p "$FTP_ROOT"
  if ! (exec 3<>/dev/tcp/127.0.0.1/21) 2>/dev/null; then
    (nohup /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p 21 -w -u "$FTP_USER" -P "$FTP_PASS" -d "$FTP_ROOT" \
      >/tmp/ftpupgradekit-ftp.log 2>&1 &)
    for _ in $(seq 30); do (exec 3<>/dev/tcp/127.0.0.1/21) 2>/dev/null && break; sleep 0.5; done
  fi
}

with_display() {
  if [ -n "${DISPLAY:-}" ]; then "$@"; else xvfb-run -a -s "-screen 0 1280x1024x24" "$@"; fi
}

case "${1:-}" in
  test)
    dotnet build tests/Tests.vbproj -nologo -v q
    start_mariadb
    start_ftp
    xunit=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
    rc=0
    rm -f /tmp/ftpupgradekit-tests.xml
    with_display mono "$xunit" tests/bin/Debug/net48/Tests.dll -parallel none -noappdomain \
      -xml /tmp/ftpupgradekit-tests.xml || rc=$?
    python3 - /tmp/ftpupgradekit-tests.xml <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse(sys.argv[1]).getroot().find("assembly")
t, f = int(a.get("total")), int(a.get("failed")) + int(a.get("errors", 0))
print(f"{t - f - int(a.get('skipped'))} passed, {f} failed")
PY
    exit $rc
    ;;
  start)
    dotnet build src/FtpUpgradeKit.vbproj -nologo -v q
    start_mariadb
    start_ftp
    cd src/bin/Debug/net48 && with_display mono FtpUpgradeKit.exe
    ;;
  *)
    echo "usage: ./run.sh test | start" >&2; exit 2 ;;
esac
