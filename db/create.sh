#!/usr/bin/env bash
# Creates (or re-creates) a DraneRio database and its user, then loads the schema and the start-up rows,
# and makes the folders that those rows name (company parameters 4, 5, 8 and 9).
# Usage: db/create.sh [database]   (default: dranerio; the tests use dranerio_test)
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
name=${1:-dranerio}
mariadb -uroot <<SQL
DROP DATABASE IF EXISTS \`$name\`;
CREATE DATABASE \`$name\` CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci;
CREATE USER IF NOT EXISTS 'dranerio'@'localhost' IDENTIFIED BY 'dranerio';
CREATE USER IF NOT EXISTS 'dranerio'@'127.0.0.1' IDENTIFIED BY 'dranerio';
CREATE USER IF NOT EXISTS 'dranerio'@'::1' IDENTIFIED BY 'dranerio';
GRANT ALL ON \`$name\`.* TO 'dranerio'@'localhost';
GRANT ALL ON \`$name\`.* TO 'dranerio'@'127.0.0.1';
GRANT ALL ON \`$name\`.* TO 'dranerio'@'::1';
SQL
mariadb -uroot "$name" < "$here/schema.sql"
mariadb -uroot "$name" < "$here/seed.sql"
mkdir -p /var/lib/dranerio/eSocial/XML /var/lib/dranerio/eSocial/Lote /var/lib/dranerio/eSocial/Importa /var/lib/dranerio/eSocial/Importado
