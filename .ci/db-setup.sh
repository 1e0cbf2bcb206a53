#!/bin/bash
# Starts MariaDB if it is not running, creates database and user "reportsetup" (idempotent) and loads src/Database/pbReportFormat.sql.
set -e
cd "$(dirname "$0")/.."
if ! mysqladmin ping >/dev/null 2>&1; then
    mkdir -p /run/mysqld
    chown mysql /run/mysqld
    mysqld_safe >/dev/null 2>&1 &
    for i in $(seq 1 60); do
        mysqladmin ping >/dev/null 2>&1 && break
        sleep 1
    done
    mysqladmin ping >/dev/null
fi
mariadb <<'SQL'
CREATE DATABASE IF NOT EXISTS reportsetup CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'reportsetup'@'localhost' IDENTIFIED BY 'reportsetup';
CREATE USER IF NOT EXISTS 'reportsetup'@'127.0.0.1' IDENTIFIED BY 'reportsetup';
GRANT ALL PRIVILEGES ON reportsetup.* TO 'reportsetup'@'localhost';
GRANT ALL PRIVILEGES ON reportsetup.* TO 'reportsetup'@'127.0.0.1';
FLUSH PRIVILEGES;
SQL
mariadb reportsetup < src/Database/pbReportFormat.sql
echo "db-setup: reportsetup ready"
