#!/usr/bin/env bash
# Starts the MariaDB that stands in for Optima's SQL Server and serves the SCRM MySQL database,
# unless it is running, and loads the seed (idempotent).
set -e
if ! mysqladmin ping --silent >/dev/null 2>&1; then
  service mariadb start >/dev/null 2>&1 || (mysqld_safe >/dev/null 2>&1 &)
  for i in $(seq 60); do mysqladmin ping --silent >/dev/null 2>&1 && break; sleep 1; done
fi
mysql < "$(dirname "$0")/seed.sql"
