#!/usr/bin/env bash
# The database that SoftLabel's database link reads through ODBC: unixODBC, the PostgreSQL ODBC
# driver and a PostgreSQL server on 127.0.0.1, the DSN "SoftLabel" in /etc/odbc.ini, a small label
# table and a CDKeys table. The DSN's name also goes into Mono's registry store, where OdbcDialog
# lists the system data sources. Run as root; can be run again (the tables are made anew).
set -euo pipefail
cd "$(dirname "$0")/.."
export DEBIAN_FRONTEND=noninteractive
apt-get install -y unixodbc odbc-postgresql postgresql

DSN=SoftLabel
DBNAME=softlabel
DBUSER=softlabel
DBPASS=softlabel

# The server, on 127.0.0.1 only, in the background.
PGVER=$(ls /etc/postgresql | sort -n | tail -1)
[ -d "/etc/postgresql/$PGVER/main" ] || pg_createcluster "$PGVER" main
mkdir -p "/etc/postgresql/$PGVER/main/conf.d"
echo "listen_addresses = '127.0.0.1'" > "/etc/postgresql/$PGVER/main/conf.d/softlabel.conf"
if pg_ctlcluster "$PGVER" main status > /dev/null 2>&1; then
    pg_ctlcluster "$PGVER" main restart
else
    pg_ctlcluster "$PGVER" main start
fi
for i in $(seq 1 30); do pg_isready -q -h 127.0.0.1 && break; sleep 1; done

psql_admin() { runuser -u postgres -- psql -v ON_ERROR_STOP=1 -q "$@"; }
psql_admin -c "DROP DATABASE IF EXISTS $DBNAME WITH (FORCE)" -c "DROP ROLE IF EXISTS $DBUSER" \
    -c "CREATE ROLE $DBUSER LOGIN PASSWORD '$DBPASS'" -c "CREATE DATABASE $DBNAME OWNER $DBUSER"

# Test data: the shared blank PNG as the image file and, behind an 81-byte header (the offset that
# DynamicImageDialog offers), in the blob column.
IMG="$(pwd)/Resources/Blank.png"
HEX=$(od -An -v -tx1 "$IMG" | tr -d ' \n')
HEAD=$(printf '%0162d' 0)
PGPASSWORD=$DBPASS psql -h 127.0.0.1 -U $DBUSER -d $DBNAME -v ON_ERROR_STOP=1 -q <<SQL
CREATE TABLE labels (
    code integer PRIMARY KEY,
    name varchar(40),
    price numeric(8,2),
    madeon date,
    imagepath varchar(255),
    photo bytea
);
INSERT INTO labels VALUES
    (1, 'Apples',  1.50, '2024-01-15', '$IMG', decode('$HEAD$HEX', 'hex')),
    (2, 'Pears',   2.25, '2024-02-20', '$IMG', decode('$HEAD$HEX', 'hex')),
    (3, 'Plums',   3.00, '2024-03-25', '$IMG', decode('$HEAD$HEX', 'hex')),
    (4, 'O''Brien Figs', 4.75, '2024-04-30', NULL, NULL);
CREATE TABLE cdkeys (
    SerialNumber integer NOT NULL,
    ProductVersion varchar(10) NOT NULL,
    CDKey varchar(30),
    PRIMARY KEY (ProductVersion, SerialNumber)
);
SQL

# The DSN (the driver is registered in /etc/odbcinst.ini by odbc-postgresql).
touch /etc/odbc.ini
if ! grep -q "^\[$DSN\]" /etc/odbc.ini; then
    cat >> /etc/odbc.ini <<INI

[$DSN]
Description=SoftLabel test labels
Driver=PostgreSQL Unicode
Servername=127.0.0.1
Port=5432
Database=$DBNAME
Username=$DBUSER
Password=$DBPASS
ByteaAsLongVarBinary=1
INI
fi

# OdbcDialog reads HKLM\SOFTWARE\ODBC\ODBC.INI\ODBC Data Sources: under Mono, that key is a folder
# of Mono's machine registry store.
REG="/etc/mono/registry/LocalMachine/software/odbc/odbc.ini/odbc data sources"
mkdir -p "$REG"
cat > "$REG/values.xml" <<XML
<values>
<value name="$DSN" type="string">PostgreSQL Unicode</value>
</values>
XML
echo "ODBC data source $DSN ready (PostgreSQL $PGVER on 127.0.0.1)"
