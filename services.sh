#!/usr/bin/env bash
# Starts what Zaldarix needs on this machine: MariaDB with the user that config.xml names, and
# the licence server stand-in (stubs/LicenseServer) on 127.0.0.1:8900. Safe to run again.
set -e
here=$(cd "$(dirname "$0")" && pwd)
if ! mysqladmin ping --silent 2>/dev/null; then
  mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld 2>/dev/null || true
  (mysqld_safe --bind-address=127.0.0.1 >/dev/null 2>&1 &)
  for i in $(seq 60); do mysqladmin ping --silent 2>/dev/null && break; sleep 1; done
fi
mysql -u root -e "CREATE USER IF NOT EXISTS 'zaldarix'@'localhost' IDENTIFIED BY 'zaldarix';
  CREATE USER IF NOT EXISTS 'zaldarix'@'127.0.0.1' IDENTIFIED BY 'zaldarix';
  GRANT ALL PRIVILEGES ON *.* TO 'zaldarix'@'localhost' WITH GRANT OPTION;
  GRANT ALL PRIVILEGES ON *.* TO 'zaldarix'@'127.0.0.1' WITH GRANT OPTION;"
server="$here/stubs/LicenseServer/bin/Debug/net48/LicenseServer.exe"
if [ -f "$server" ] && ! (exec 3<>/dev/tcp/127.0.0.1/8900) 2>/dev/null; then
  (nohup mono "$server" 8900 >/dev/null 2>&1 &)
fi
