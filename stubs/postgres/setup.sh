#!/usr/bin/env bash
# Stand-in database for 001's "SQL発行": starts Debian's PostgreSQL on loopback and makes the user
# vms (password vms), the database vms, the target table targettable (id, 性別, 年齢) matching
# stubs/data/ruletable.vdt, and the ODBC data source "vms" (unixODBC, odbc-postgresql) in
# /etc/odbc.ini. Run as root; running it again starts what is down, remakes the target table and
# drops the dialog's default result table resulttable.
set -e
ver=$(ls /usr/lib/postgresql | sort -n | tail -1)
pg_lsclusters -h | grep -q "^$ver main " || pg_createcluster "$ver" main
pg_lsclusters -h | grep -q "^$ver main .* online" || pg_ctlcluster "$ver" main start
port=$(pg_lsclusters -h | awk -v v="$ver" '$1 == v && $2 == "main" { print $3 }')
su postgres -c "psql -q -p $port -v ON_ERROR_STOP=1" <<'SQL'
SELECT 'CREATE ROLE vms LOGIN PASSWORD ''vms''' WHERE NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'vms')\gexec
SELECT 'CREATE DATABASE vms OWNER vms ENCODING ''UTF8'' LC_COLLATE ''C'' LC_CTYPE ''C'' TEMPLATE template0'
  WHERE NOT EXISTS (SELECT FROM pg_database WHERE datname = 'vms')\gexec
SQL
PGPASSWORD=vms PGCLIENTENCODING=UTF8 PGOPTIONS="-c client_min_messages=warning" psql -q -h 127.0.0.1 -p "$port" -U vms -d vms -v ON_ERROR_STOP=1 <<'SQL'
DROP TABLE IF EXISTS targettable, resulttable;
CREATE TABLE targettable (id integer, 性別 varchar(10), 年齢 integer);
INSERT INTO targettable VALUES (1, '男', 30), (2, '女', 30), (3, '男', 50), (4, NULL, 45), (5, '男', NULL);
SQL
grep -q '^\[vms\]' /etc/odbc.ini 2>/dev/null || cat >> /etc/odbc.ini <<EOF
[vms]
Description=PostgreSQL on loopback for 001's SQL発行 (stubs/postgres/setup.sh)
Driver=PostgreSQL Unicode
Servername=127.0.0.1
Port=$port
Database=vms
EOF
