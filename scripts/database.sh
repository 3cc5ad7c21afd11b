#!/usr/bin/env bash
# Installs MariaDB where it is missing, starts it on 127.0.0.1, creates the AS_ENCUESTA database
# and its login from ZenmeVan/sql where that database is missing (with --fresh, it drops it
# first), then builds and starts the SQL Server stand-in (stubs/SqlServer) on 127.0.0.1:1433 in
# front of it.
set -euo pipefail
cd "$(dirname "$0")/.."
if ! command -v mariadbd >/dev/null; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mariadb-server >/dev/null
fi
if ! mariadb-admin ping >/dev/null 2>&1; then
  mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld
  (mariadbd-safe --bind-address=127.0.0.1 >/dev/null 2>&1 &)
  for i in $(seq 1 60); do mariadb-admin ping >/dev/null 2>&1 && break; sleep 1; done
fi
if [ "${1:-}" = --fresh ]; then mariadb -e "DROP DATABASE IF EXISTS AS_ENCUESTA;"; fi
if ! mariadb -e "USE AS_ENCUESTA" 2>/dev/null; then
  mariadb -e "CREATE DATABASE AS_ENCUESTA;
    CREATE USER IF NOT EXISTS 'zenmevan'@'localhost' IDENTIFIED BY 'zenmevan';
    CREATE USER IF NOT EXISTS 'zenmevan'@'127.0.0.1' IDENTIFIED BY 'zenmevan';
    GRANT ALL ON AS_ENCUESTA.* TO 'zenmevan'@'localhost';
    GRANT ALL ON AS_ENCUESTA.* TO 'zenmevan'@'127.0.0.1';"
  for f in ZenmeVan/sql/*.sql; do mariadb AS_ENCUESTA < "$f"; done
fi
pkill -f 'SqlServer.exe' || true
dotnet build stubs/SqlServer/SqlServer.vbproj -v q -nologo >/dev/null
(nohup mono stubs/SqlServer/bin/Debug/net48/SqlServer.exe 1433 127.0.0.1 3306 >/tmp/sqlserver-standin.log 2>&1 &)
for i in $(seq 1 30); do (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null && break; sleep 1; done
