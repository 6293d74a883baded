#!/usr/bin/env bash
# Starts the database: MariaDB on 127.0.0.1:3307 with its data in .run/mariadb, the site's
# database created from BriveZa/src/App_Data/schema.sql when it is new, and the SQL Server
# stand-in (stubs/SqlServer, built by the solution) on the port its settings.json gives.
set -euo pipefail
bash "$(dirname "$0")/packages.sh"
cd "$(dirname "$0")/.."
run=$PWD/.run
data=$run/mariadb
mkdir -p "$run"
db=TankManager user=briveza password=Valves2026
sql() { mariadb --no-defaults --protocol=socket --socket="$run/mariadb.sock" -uroot "$@"; }

if [ ! -d "$data/mysql" ]; then
	mariadb-install-db --no-defaults --datadir="$data" --user=root --skip-test-db >"$run/mariadb-install.log"
fi
if ! mariadb-admin --no-defaults --socket="$run/mariadb.sock" -uroot ping >/dev/null 2>&1; then
	# lower_case_table_names=1: the code writes both USERS and Users.
	mariadbd --no-defaults --datadir="$data" --socket="$run/mariadb.sock" --pid-file="$run/mariadb.pid" \
		--bind-address=127.0.0.1 --port=3307 --lower-case-table-names=1 --user=root \
		--log-error="$run/mariadb.log" </dev/null >/dev/null 2>&1 &
	for _ in $(seq 60); do
		mariadb-admin --no-defaults --socket="$run/mariadb.sock" -uroot ping >/dev/null 2>&1 && break
		sleep 1
	done
fi
if [ -z "$(sql -N -e "SHOW DATABASES LIKE '$db'")" ]; then
	sql -e "DELETE FROM mysql.global_priv WHERE User=''; FLUSH PRIVILEGES;
		CREATE DATABASE $db CHARACTER SET utf8mb4;
		CREATE USER '$user'@'localhost' IDENTIFIED BY '$password';
		CREATE USER '$user'@'127.0.0.1' IDENTIFIED BY '$password';
		GRANT ALL ON $db.* TO '$user'@'localhost';
		GRANT ALL ON $db.* TO '$user'@'127.0.0.1';"
	sql "$db" <BriveZa/src/App_Data/schema.sql
fi

# The SQL Server stand-in, restarted so that it runs the code just built.
bash tools/stop.sh sqlserver
dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll </dev/null >"$run/sqlserver.log" 2>&1 &
echo $! >"$run/sqlserver.pid"
for _ in $(seq 30); do
	grep -q listening "$run/sqlserver.log" && exit 0
	sleep 1
done
cat "$run/sqlserver.log"
exit 1
