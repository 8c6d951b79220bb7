#!/usr/bin/env bash
# Starts the local MariaDB when it is not running, then makes the project's database and user
# (those of stubs/clsCommDB/Setting.xml) and the tables of db/schema.sql that are not there yet.
# The database compares text by its bytes and without padding, as Oracle does.
set -e
cd "$(dirname "$0")"
mariadb-admin ping >/dev/null 2>&1 || service mariadb start >/dev/null
mariadb <<'SQL'
CREATE DATABASE IF NOT EXISTS mate CHARACTER SET utf8mb4 COLLATE utf8mb4_nopad_bin;
CREATE USER IF NOT EXISTS 'mate'@'localhost' IDENTIFIED BY 'mate';
GRANT ALL ON mate.* TO 'mate'@'localhost';
SQL
mariadb mate < schema.sql
