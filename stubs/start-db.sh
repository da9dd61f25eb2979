#!/usr/bin/env bash
# Stand-in for the radio automation database: initialises and starts a private MariaDB (Debian's
# mariadb-server) on 127.0.0.1:3306 whose root has an empty password (the program's default settings),
# then loads stubs/songs.sql into it. Run it again to start afresh with the same tracks.
set -e
here=$(cd "$(dirname "$0")" && pwd)
data=${DB_DATA:-/tmp/csvtracksupdate-db}
sock=$data/mysqld.sock
if ! mariadb-admin --socket="$sock" -uroot ping >/dev/null 2>&1; then
  rm -rf "$data"
  mariadb-install-db --user=root --datadir="$data" --auth-root-authentication-method=normal >"/tmp/csvtracksupdate-install.log" 2>&1
  mariadbd --user=root --datadir="$data" --socket="$sock" --pid-file="$data/mysqld.pid" \
    --bind-address=127.0.0.1 --port=3306 --skip-log-bin >"$data/server.log" 2>&1 &
  for _ in $(seq 60); do
    mariadb-admin --socket="$sock" -uroot ping >/dev/null 2>&1 && break
    sleep 0.5
  done
fi
mariadb --socket="$sock" -uroot <"$here/songs.sql"
echo "stand-in database ready on 127.0.0.1:3306"
