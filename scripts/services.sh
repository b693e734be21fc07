#!/usr/bin/env bash
# Starts or stops what the program needs besides itself: PostgreSQL 15 and the SQL Server stand-in
# (stubs/SqlServer), with the database `prestamos` loaded from db/ through the stand-in, and the
# station's printer: CUPS with the PDF printer of cups-pdf as the default queue PDF.
#   scripts/services.sh start   installs/starts what is missing, remembers what it started
#   scripts/services.sh stop    stops only what start started
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
state=/tmp/prestamos-services.state
log=/tmp/prestamos-sqlserver.log
stub=$root/stubs/SqlServer
dll=$stub/bin/Debug/net10.0/SqlServer.dll
port=$(sed -nE 's/.*"Port": *([0-9]+).*/\1/p' "$stub/settings.json")
db=$(sed -nE 's/.*Database=([^;"]+).*/\1/p' "$stub/settings.json")

pg() { runuser -u postgres -- psql -X -q -tA -d "${2:-postgres}" -c "$1"; }
listening() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }
cups() { LC_ALL=C lpstat -r 2>/dev/null | grep -qx 'scheduler is running'; }

start() {
  if ! command -v pg_ctlcluster >/dev/null || [ ! -d /usr/lib/postgresql/15 ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq postgresql >/dev/null
  fi
  [ -d /etc/postgresql/15/main ] || pg_createcluster 15 main >/dev/null
  # The stand-in runs as root and signs in as postgres over the local socket: map root to postgres.
  local conf=/etc/postgresql/15/main
  if ! grep -q '^standin ' "$conf/pg_ident.conf"; then
    printf 'standin root postgres\nstandin postgres postgres\n' >>"$conf/pg_ident.conf"
    sed -i -E 's/^(local[[:space:]]+all[[:space:]]+postgres[[:space:]]+peer)[[:space:]]*$/\1 map=standin/' "$conf/pg_hba.conf"
    pg_ctlcluster 15 main reload 2>/dev/null || true
  fi
  if ! pg_ctlcluster 15 main status >/dev/null 2>&1; then
    pg_ctlcluster 15 main start
    echo postgresql >>"$state"
  fi
  [ -n "$(pg "SELECT 1 FROM pg_database WHERE datname = '$db'")" ] || runuser -u postgres -- createdb "$db"

  if ! listening "$port"; then
    dotnet build "$stub/SqlServer.csproj" -nologo -v q -clp:ErrorsOnly
    nohup dotnet "$dll" >"$log" 2>&1 </dev/null &
    echo "standin $!" >>"$state"
    for _ in $(seq 1 120); do listening "$port" && break; sleep 0.5; done
    listening "$port" || { cat "$log" >&2; echo "the SQL Server stand-in did not start" >&2; exit 1; }
  fi

  local tables
  tables=$(pg "SELECT count(*) FROM information_schema.tables WHERE table_schema NOT IN ('pg_catalog', 'information_schema')" "$db")
  if [ "$tables" = 0 ]; then
    for f in "$root/db/schema.sql" "$root/db/seed.sql"; do
      if [ -f "$f" ]; then dotnet "$dll" --load "$f"; fi
    done
  fi

  local need=()
  for pkg in cups printer-driver-cups-pdf; do dpkg -s "$pkg" >/dev/null 2>&1 || need+=("$pkg"); done
  if [ ${#need[@]} -gt 0 ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
  fi
  if ! cups; then
    nohup cupsd -f >/dev/null 2>&1 </dev/null &
    echo "cupsd $!" >>"$state"
    for _ in $(seq 1 40); do cups && break; sleep 0.25; done
  fi
  # What the queue prints lands as a PDF in ~/PDF of the user who printed (Out of /etc/cups/cups-pdf.conf).
  if ! lpstat -v PDF >/dev/null 2>&1; then
    lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
    lpadmin -d PDF
  fi
}

stop() {
  [ -f "$state" ] || return 0
  local pid
  for name in standin cupsd; do
    pid=$(sed -n "s/^$name //p" "$state")
    if [ -n "$pid" ] && kill -0 "$pid" 2>/dev/null; then
      kill "$pid"
      for _ in $(seq 1 20); do kill -0 "$pid" 2>/dev/null || break; sleep 0.25; done
    fi
  done
  if grep -qx postgresql "$state"; then pg_ctlcluster 15 main stop || true; fi
  rm -f "$state"
}

case "${1:-}" in
  start) start ;;
  stop) stop ;;
  *) echo "usage: $0 start|stop" >&2; exit 2 ;;
esac
