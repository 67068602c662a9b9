#!/usr/bin/env bash
# Installs (from Debian's packages) and starts what the module needs on this machine: Mono, Xvfb,
# MariaDB (the SQL Server stand-in's database) and a local FTP server (the warehouse's FTP).
# Usage: source stubs/services.sh [--sample]   (--sample also loads the sample data for the shell)
top=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)
need=()
command -v mono >/dev/null || need+=(mono-complete)
command -v Xvfb >/dev/null || need+=(xvfb)
command -v mariadbd >/dev/null || need+=(mariadb-server)
/usr/bin/python3 -c 'import pyftpdlib' 2>/dev/null || need+=(python3-pyftpdlib)
if [ ${#need[@]} -gt 0 ]; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi

# Xvfb on display :99 when there is no display
export DISPLAY=${DISPLAY:-:99}
if [ "$DISPLAY" = ":99" ] && ! pgrep -f "Xvfb :99" >/dev/null; then
  (Xvfb :99 -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 &)
  sleep 2
fi

# MariaDB on 127.0.0.1:3306
if ! mariadb-admin ping >/dev/null 2>&1; then
  mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld
  (mariadbd --user=mysql --bind-address=127.0.0.1 >/tmp/mariadb.log 2>&1 &)
  for i in $(seq 1 60); do mariadb-admin ping >/dev/null 2>&1 && break; sleep 1; done
fi
mariadb -e "DROP DATABASE IF EXISTS dbo; CREATE DATABASE dbo CHARACTER SET utf8mb4;
  CREATE USER IF NOT EXISTS 'fenbero'@'127.0.0.1' IDENTIFIED BY 'fenbero';
  CREATE USER IF NOT EXISTS 'fenbero'@'localhost' IDENTIFIED BY 'fenbero';
  GRANT ALL ON dbo.* TO 'fenbero'@'127.0.0.1'; GRANT ALL ON dbo.* TO 'fenbero'@'localhost';"
for f in "$top"/stubs/sql/host-*.sql "$top/sql/extFenbero.sql"; do
  [ -f "$f" ] && mariadb dbo < "$f"
done
if [ "${1:-}" = "--sample" ] && [ -f "$top/stubs/sql/sample-data.sql" ]; then
  mariadb dbo < "$top/stubs/sql/sample-data.sql"
fi

# FTP server on 127.0.0.1:2121 (user fenbero / fenbero), with the warehouse's IN, OUT and OUT/Archives
export FTP_ROOT=/tmp/fenbero-ftp
mkdir -p "$FTP_ROOT/IN" "$FTP_ROOT/OUT/Archives"
if ! pgrep -f "pyftpdlib -i 127.0.0.1 -p 2121" >/dev/null; then
  (cd "$FTP_ROOT" && /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p 2121 -w -d "$FTP_ROOT" -u fenbero -P fenbero >/tmp/ftp.log 2>&1 &)
  sleep 1
fi
export MONO_IOMAP=all
