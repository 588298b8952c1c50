#!/usr/bin/env bash
# Starts the SQL Server stand-in (stubs/SqlServer) on 127.0.0.1, creates the database from 014's scripts the way
# setup does and sets the registry values the programs read under Mono. Usage: scripts/sqlserver.sh [start|stop|instance]
# ("instance": the stand-in alone, as an existing SQL Server instance with the empty database DVSB_DB that the Server
# Manager's setup wizard fills; no tables, and of the registry values only the installer's registry table, as
# examples/ServerSetup writes it).
# Settings (environment): SQLSTANDIN_PORT (14333), SQLSTANDIN_DATA (~/.dvsb-sqlserver), DVSB_DB (DVSB),
# DVSB_DOCS (~/DVSB Data), DVSB_SAPWD (standin), DVSB_ADMINPWD (admin: the administrator ADMIN's password), DVSB_BACKUP (~/DVSB Backup, the scheduled backup's folder).
set -e
root="$(cd "$(dirname "$0")/.." && pwd)"
export SQLSTANDIN_PORT="${SQLSTANDIN_PORT:-14333}" DVSB_DB="${DVSB_DB:-DVSB}" DVSB_SAPWD="${DVSB_SAPWD:-standin}" DVSB_ADMINPWD="${DVSB_ADMINPWD:-admin}"
export DVSB_DOCS="${DVSB_DOCS:-$HOME/DVSB Data}" DVSB_SQL_DIR="${DVSB_SQL_DIR:-$root/014_ServerApplication/src}"
data="${SQLSTANDIN_DATA:-$HOME/.dvsb-sqlserver}"
exe="$root/stubs/SqlServer/bin/Debug/net48/SqlServer.exe"
listening() { (exec 3<>"/dev/tcp/127.0.0.1/$SQLSTANDIN_PORT") 2>/dev/null; }

if [ "$1" = "stop" ]; then
  [ -f "$data/server.pid" ] && kill "$(cat "$data/server.pid")" 2>/dev/null && rm -f "$data/server.pid"
  exit 0
fi
mkdir -p "$data" "$DVSB_DOCS/DB"
[ -f "$exe" ] || dotnet build "$root/stubs/SqlServer/SqlServer.csproj" -v q -nologo
if ! listening; then
  nohup mono "$exe" "$SQLSTANDIN_PORT" "$data" >"$data/server.log" 2>&1 &
  echo $! >"$data/server.pid"
  for i in $(seq 1 100); do listening && break; sleep 0.1; done
  listening || { cat "$data/server.log"; exit 1; }
fi
# the installer's registry table (version, LNCULTURE), which every setup writes first (the logs name the version)
setup="$root/examples/ServerSetup/bin/Debug/net48/ServerSetup.exe"
[ -f "$setup" ] || dotnet build "$root/examples/ServerSetup/ServerSetup.vbproj" -v q -nologo
mono "$setup" registry "$root/014_ServerApplication/src/bin/Debug/net48"
if [ "$1" = "instance" ]; then
  csharp -r:System.Data.dll -e 'var c = new System.Data.SqlClient.SqlConnection("Data Source=127.0.0.1," + System.Environment.GetEnvironmentVariable("SQLSTANDIN_PORT") + ";User ID=sa;Password=" + System.Environment.GetEnvironmentVariable("DVSB_SAPWD") + ";Encrypt=True;TrustServerCertificate=True"); c.Open(); var n = new System.Data.SqlClient.SqlCommand("IF DB_ID(@n) IS NULL EXEC(N'"'"'CREATE DATABASE '"'"' + QUOTENAME(@n))", c); n.Parameters.AddWithValue("@n", System.Environment.GetEnvironmentVariable("DVSB_DB")); n.ExecuteNonQuery();' >/dev/null
  echo "SQL Server stand-in on 127.0.0.1,$SQLSTANDIN_PORT with the empty database $DVSB_DB (data in $data)"
  exit 0
fi
galbe="$root/004_GalbeRio/src/bin/Debug/net48"
[ -f "$galbe/GalbeRio.dll" ] || dotnet build "$root/004_GalbeRio/src/GalbeRio.vbproj" -v q -nologo
(cd "$galbe" && csharp -r:System.Data.dll -r:GalbeRio.dll "$root/scripts/sqlserver-setup.cs")
echo "SQL Server stand-in on 127.0.0.1,$SQLSTANDIN_PORT (data in $data)"
