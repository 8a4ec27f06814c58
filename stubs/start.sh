#!/usr/bin/env bash
# Starts what every run needs: MariaDB (where it is not running) with the database glviewouts, its
# user suite and the schema in db/, and the SQL Server stand-in on 127.0.0.1:14330 (the port the
# example's App.config names). Safe to run again.
set -e
cd "$(dirname "$0")/.."
if ! mysqladmin ping --silent >/dev/null 2>&1; then
  service mariadb start >/dev/null
fi
mysql -e "create database if not exists glviewouts;
  create user if not exists 'suite'@'localhost' identified by 'suite';
  grant all on glviewouts.* to 'suite'@'localhost';"
mysql glviewouts < db/schema.sql
if ! (exec 3<>/dev/tcp/127.0.0.1/14330) 2>/dev/null; then
  dotnet build stubs/SqlServer -c Release -o build/sqlserver -v q -nologo >/dev/null
  nohup dotnet build/sqlserver/SqlServer.dll 14330 /run/mysqld/mysqld.sock > build/sqlserver.log 2>&1 &
  for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/14330) 2>/dev/null && break; sleep 0.2; done
fi
