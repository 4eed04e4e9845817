#!/usr/bin/env bash
# Starts, where they are not running, MariaDB with netCatalogo's database (src/catalogo.sql) and
# the SMTP server on 127.0.0.1:2525 that stores every order it receives in the Maildir below.
# Run as root.
set -e
here=$(cd "$(dirname "$0")" && pwd)
pedidos=${NETCATALOGO_PEDIDOS:-/var/tmp/netcatalogo-pedidos}

if ! mysqladmin ping --silent >/dev/null 2>&1; then
  mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld
  mysqld_safe --user=mysql >/dev/null 2>&1 &
  for i in $(seq 60); do mysqladmin ping --silent >/dev/null 2>&1 && break; sleep 1; done
fi
mysql < "$here/src/catalogo.sql"

mkdir -p "$pedidos/new" "$pedidos/cur" "$pedidos/tmp"
if ! (exec 3<>/dev/tcp/127.0.0.1/2525) 2>/dev/null; then
  nohup /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:2525 -c aiosmtpd.handlers.Mailbox "$pedidos" >/dev/null 2>&1 &
  for i in $(seq 30); do (exec 3<>/dev/tcp/127.0.0.1/2525) 2>/dev/null && break; sleep 1; done
fi
