#!/usr/bin/env bash
# Starts SOLRENOR on http://127.0.0.1:8080/ from a clean checkout: installs the Debian packages it
# needs, builds, creates the folders the site writes to, and starts MariaDB (with db/ loaded), the
# SQL Server stand-in, an Xvfb display, fastcgi-mono-server4 and nginx. ./stop.sh stops them.
set -euo pipefail
export HOME=${HOME:-/root}
cd "$(dirname "$0")"
root=$PWD
run=$root/run
mkdir -p "$run"

need=""
for p in mono-complete mono-fastcgi-server4 nginx xvfb mariadb-server; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need >/dev/null
fi

dotnet build src/SOLRENOR.vbproj -nologo -v q
dotnet build stubs/SqlServerStandIn/SqlServerStandIn.vbproj -nologo -v q -o "$run/standin"

# Folders the site writes to: the server account's desktop (BSP) and the AMEX folders of Web.config.
mkdir -p "$HOME/Desktop"
for d in $(grep -o 'value="/[^"]*/"' src/Web.config | cut -d'"' -f2); do mkdir -p "$d"; done

# MariaDB, in a data folder of its own, with the database and account that Web.config names.
sock=$run/mysql.sock
if [ ! -d "$run/mysql" ]; then
  mariadb-install-db --user=root --datadir="$run/mysql" --auth-root-authentication-method=socket >/dev/null
fi
mariadbd --user=root --datadir="$run/mysql" --socket="$sock" --pid-file="$run/mysql.pid" \
  --bind-address=127.0.0.1 --port=3306 --log-error="$run/mysql.log" > /dev/null 2>&1 &
for i in $(seq 60); do mariadb --socket="$sock" -uroot -e 'SELECT 1' >/dev/null 2>&1 && break; sleep 1; done
mariadb --socket="$sock" -uroot <<'SQL'
DROP DATABASE IF EXISTS Conciliacion;
CREATE DATABASE Conciliacion CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'solrenor'@'127.0.0.1' IDENTIFIED BY 'solrenor';
CREATE USER IF NOT EXISTS 'solrenor'@'localhost' IDENTIFIED BY 'solrenor';
GRANT ALL ON Conciliacion.* TO 'solrenor'@'127.0.0.1';
GRANT ALL ON Conciliacion.* TO 'solrenor'@'localhost';
SQL
for f in db/*.sql; do
  mariadb --socket="$sock" -uroot Conciliacion < "$f"
done

# The SQL Server stand-in on 127.0.0.1:1433, handing on to MariaDB on 127.0.0.1:3306.
dotnet "$run/standin/SqlServerStandIn.dll" > "$run/standin.log" 2>&1 &
echo $! > "$run/standin.pid"

# Display for LogFile's Windows Forms cursor.
Xvfb :99 -screen 0 1024x768x24 -nolisten tcp > "$run/xvfb.log" 2>&1 &
echo $! > "$run/xvfb.pid"

export MONO_IOMAP=all DISPLAY=:99 PATH="$root/stubs:$PATH"
fastcgi-mono-server4 /applications=/:"$root/src/" /socket=tcp:127.0.0.1:9000 \
  /logfile="$run/fastcgi.log" /loglevels=Standard > "$run/mono.log" 2>&1 &
echo $! > "$run/mono.pid"
nginx -p "$root/" -c conf/nginx.conf

for i in $(seq 120); do
  curl -sf -o /dev/null http://127.0.0.1:8080/login.aspx && break
  sleep 1
done
echo "SOLRENOR: http://127.0.0.1:8080/"
