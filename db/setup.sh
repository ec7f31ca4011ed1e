#!/bin/bash
# Installs what the programs and tests need, starts the services and loads the database.
# Run as root: bash db/setup.sh
set -euo pipefail
cd "$(dirname "$0")/.."
export DEBIAN_FRONTEND=noninteractive

PKGS="mono-devel libmono-system-windows-forms4.0-cil libmono-system-web4.0-cil libmono-system-data4.0-cil
      libmono-sqlite4.0-cil xvfb xauth postgresql python3-pyftpdlib python3-aiosmtpd cups printer-driver-cups-pdf"
if ! dpkg -s $PKGS >/dev/null 2>&1; then
    apt-get update -qq
    apt-get install -y -qq $PKGS >/dev/null
fi

# The printer the printer-gated jobs need.
service cups start >/dev/null 2>&1 || true
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd || true

# PostgreSQL: the role and the database the programs' settings name, loaded from db/schema.sql.
service postgresql start >/dev/null
for i in $(seq 1 30); do su postgres -c "pg_isready -q" && break; sleep 1; done
su postgres -c "psql -q -v ON_ERROR_STOP=1" <<'SQL'
DROP DATABASE IF EXISTS enterprise;
DO $$ BEGIN
  IF NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname = 'fits') THEN
    CREATE ROLE fits LOGIN PASSWORD 'fits';
  END IF;
END $$;
CREATE DATABASE enterprise OWNER fits ENCODING 'UTF8' TEMPLATE template0;
SQL
PGPASSWORD=fits psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U fits -d enterprise -f db/schema.sql
