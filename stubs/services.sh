#!/bin/bash
# Stand-ins for the servers the updater talks to, on this machine: MariaDB with the database
# updatasever (schema 002_BELLEDEX/updatasever.sql and the sample rows stubs/sample.sql), and an
# FTP server (Debian's pyftpdlib) serving stubs/ftp on 127.0.0.1:21. Starts what is not running.
set -e
cd "$(dirname "$0")/.."
service mariadb status >/dev/null 2>&1 || service mariadb start >/dev/null
mysql -uroot <<'SQL'
CREATE DATABASE IF NOT EXISTS updatasever;
CREATE USER IF NOT EXISTS 'YOUR_DB_USER'@'localhost' IDENTIFIED BY 'YOUR_DB_PASSWORD';
CREATE USER IF NOT EXISTS 'YOUR_DB_USER'@'%' IDENTIFIED BY 'YOUR_DB_PASSWORD';
GRANT ALL ON updatasever.* TO 'YOUR_DB_USER'@'localhost', 'YOUR_DB_USER'@'%';
SQL
mysql -uroot updatasever < 002_BELLEDEX/updatasever.sql
mysql -uroot updatasever < stubs/sample.sql
if ! (exec 3<>/dev/tcp/127.0.0.1/21) 2>/dev/null; then
    nohup /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p 21 -u YOUR_FTP_USER -P YOUR_FTP_PASSWORD \
        -d stubs/ftp >/tmp/belledex-ftp.log 2>&1 &
    for _ in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/21) 2>/dev/null && break; sleep 0.1; done
fi
