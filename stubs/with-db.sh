#!/usr/bin/env bash
# Part of the stand-in for Microsoft SQL Server, used only to run DORVADEX here: starts the
# database DORVADEX needs, then runs the command it is given.
#
# SQL Server can't be had on this machine, so this starts MariaDB (Debian's mariadb-server) and
# stubs/SqlServer, a small TDS server that System.Data.SqlClient logs in to on 127.0.0.1 and that
# hands every call on to MariaDB.
#
#   stubs/with-db.sh COMMAND [ARGS...]
#
# It
#   - creates (if missing) a MariaDB data dir in $DORVADEX_DB_DIR (default /tmp/dorvadex-db) and
#     starts /usr/sbin/mariadbd there as root: socket $DORVADEX_DB_DIR/mysqld.sock, no TCP port,
#     utf8mb4, table names that ignore case (lower_case_table_names=1) as in SQL Server;
#   - drops and recreates the database dbo and loads every db/*.sql file of the repository in
#     name order with the mariadb client (DORVADEX_DB_SQL_DIR names another folder of .sql files);
#   - builds stubs/SqlServer if needed and starts it on 127.0.0.1:$DORVADEX_SQL_PORT (14330);
#     its log is $DORVADEX_DB_DIR/sqlserver.log (DORVADEX_SQL_TRACE=1 logs every statement);
#   - exports DORVADEX_SQL_PORT, DORVADEX_MARIADB and BPENGINE1_DBCONNECTION (the SqlClient
#     connection string DORVADEX uses), runs the command, stops the servers it started and exits
#     with the command's exit code.
# Servers left running by an earlier call are reused (the .sql files are loaded again). Calls at
# the same time wait for each other; a call made by the command itself reuses the servers.
# Needs, on Debian 12 as root: apt-get install mariadb-server mono-devel, and the .NET SDK.
set -euo pipefail

if [ $# -eq 0 ]; then
    echo "usage: $0 COMMAND [ARGS...]" >&2
    exit 2
fi

repo=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)
dbdir=${DORVADEX_DB_DIR:-/tmp/dorvadex-db}
sqldir=${DORVADEX_DB_SQL_DIR:-$repo/db}
port=${DORVADEX_SQL_PORT:-14330}
sock=$dbdir/mysqld.sock
standin=$repo/stubs/SqlServer
standin_dll=$standin/bin/Release/net10.0/SqlServer.dll

started_mariadb=
started_standin=

stop_servers() {
    if [ -n "$started_standin" ]; then
        kill "$started_standin" 2>/dev/null || true
        wait "$started_standin" 2>/dev/null || true
        started_standin=
    fi
    if [ -n "$started_mariadb" ]; then
        kill "$started_mariadb" 2>/dev/null || true
        wait "$started_mariadb" 2>/dev/null || true
        started_mariadb=
    fi
}
trap stop_servers EXIT
trap 'exit 130' INT
trap 'exit 143' TERM

say() { echo "with-db: $*" >&2; }

mariadb_cli() {
    mariadb --no-defaults --socket="$sock" --user=root --default-character-set=utf8mb4 "$@"
}

port_open() {
    (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null
}

# --- one call at a time (a call from inside the command goes straight on) ------------------
mkdir -p "$dbdir"
if [ -z "${DORVADEX_WITH_DB_ACTIVE:-}" ]; then
    exec 9>"$dbdir/with-db.lock"
    flock -w 900 9 || { say "another stubs/with-db.sh still runs after 15 minutes"; exit 1; }
fi
export DORVADEX_WITH_DB_ACTIVE=1

# --- MariaDB ------------------------------------------------------------------------------
if mariadb_cli -e 'select 1' >/dev/null 2>&1; then
    say "reusing the MariaDB already running on $sock"
else
    if [ ! -d "$dbdir/data/mysql" ]; then
        say "creating the MariaDB data dir $dbdir/data"
        rm -rf "$dbdir/data"
        mariadb-install-db --no-defaults --user=root --datadir="$dbdir/data" \
            --auth-root-authentication-method=normal --skip-test-db \
            --lower-case-table-names=1 >"$dbdir/install.log" 2>&1 \
            || { cat "$dbdir/install.log" >&2; exit 1; }
    fi
    # lower_case_table_names=1: table names ignore case, as they do in SQL Server (CI collation).
    /usr/sbin/mariadbd --no-defaults --user=root --datadir="$dbdir/data" \
        --socket="$sock" --pid-file="$dbdir/mysqld.pid" --skip-networking \
        --log-error="$dbdir/mysqld.log" --lower-case-table-names=1 \
        --character-set-server=utf8mb4 --collation-server=utf8mb4_unicode_ci \
        </dev/null >/dev/null 2>&1 9>&- &
    started_mariadb=$!
    for _ in $(seq 1 300); do
        mariadb_cli -e 'select 1' >/dev/null 2>&1 && break
        if ! kill -0 "$started_mariadb" 2>/dev/null; then
            started_mariadb=
            say "mariadbd stopped; its log:"; tail -n 30 "$dbdir/mysqld.log" >&2; exit 1
        fi
        sleep 0.1
    done
    mariadb_cli -e 'select 1' >/dev/null || { say "mariadbd does not answer"; exit 1; }
    say "MariaDB started on $sock"
fi

mariadb_cli -e 'drop database if exists dbo; create database dbo character set utf8mb4 collate utf8mb4_unicode_ci'
shopt -s nullglob
files=("$sqldir"/*.sql)
shopt -u nullglob
for f in "${files[@]}"; do   # the glob sorts by name
    mariadb_cli dbo <"$f" || { say "loading $f failed"; exit 1; }
done
say "database dbo loaded from ${#files[@]} file(s) in $sqldir"

# --- the SQL Server stand-in --------------------------------------------------------------
export DORVADEX_SQL_PORT=$port
export DORVADEX_MARIADB="Server=$sock;Protocol=Unix;User ID=root;Database=dbo"
# Mono scales a form whose font measures otherwise than on the machine that designed it (its
# AutoScaleBaseSize); that would scale the designed layouts too, so the forms keep their sizes.
export MONO_MWF_SCALING=disable
export BPENGINE1_DBCONNECTION="Data Source=127.0.0.1,$DORVADEX_SQL_PORT;Initial Catalog=dbo;User ID=sa;Password=dorvadex;Encrypt=False"

if port_open; then
    say "reusing the server already listening on 127.0.0.1:$port"
else
    if [ ! -f "$standin_dll" ] || [ -n "$(find "$standin" -maxdepth 1 \( -name '*.vb' -o -name '*.vbproj' \) -newer "$standin_dll" -print -quit)" ]; then
        say "building stubs/SqlServer"
        # no build servers left behind (they would also keep the lock file open)
        dotnet build "$standin/SqlServer.vbproj" -c Release -v q -nologo -nodeReuse:false \
            -p:UseSharedCompilation=false >"$dbdir/build.log" 2>&1 9>&- \
            || { cat "$dbdir/build.log" >&2; exit 1; }
        touch "$standin_dll"
    fi
    dotnet "$standin_dll" "$port" </dev/null >"$dbdir/sqlserver.log" 2>&1 9>&- &
    started_standin=$!
    for _ in $(seq 1 300); do
        port_open && break
        if ! kill -0 "$started_standin" 2>/dev/null; then
            started_standin=
            say "the SQL Server stand-in stopped; its log:"; cat "$dbdir/sqlserver.log" >&2; exit 1
        fi
        sleep 0.1
    done
    port_open || { say "the SQL Server stand-in does not answer on port $port"; exit 1; }
    say "SQL Server stand-in listening on 127.0.0.1:$port (log: $dbdir/sqlserver.log)"
fi

# --- the command --------------------------------------------------------------------------
set +e
"$@" 9>&-
rc=$?
set -e
exit "$rc"
