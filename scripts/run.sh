#!/usr/bin/env bash
# Installs what the three parts need (Debian packages), starts PostgreSQL with the project's database,
# builds, and then runs the tests or one program:
#   bash scripts/run.sh test      build every part and run every test
#   bash scripts/run.sh worklist  start the worklist program with the worklist server of stubs/worklist
#   bash scripts/run.sh estudios  start the studies program on a copy of the studies of stubs/estudios
#   bash scripts/run.sh captura   run the capture library's example
set -euo pipefail
cd "$(dirname "$0")/.."
export DEBIAN_FRONTEND=noninteractive
# The programs read and write dates as day/month/year through the culture, and paths with backslashes.
mono() { LANG=es_AR.UTF-8 MONO_IOMAP=all command mono "$@"; }

root() { if [ "$(id -u)" = 0 ]; then "$@"; else sudo "$@"; fi; }
postgres() { (cd / && if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else sudo -u postgres "$@"; fi); }

instalar() {
  local faltan=()
  for p in mono-devel libmono-system-windows-forms4.0-cil libmono-system-data4.0-cil xvfb xauth \
           postgresql unixodbc odbc-postgresql dcmtk gcc; do
    dpkg -s "$p" >/dev/null 2>&1 || faltan+=("$p")
  done
  if [ ${#faltan[@]} -gt 0 ]; then
    root apt-get update -q
    root apt-get install -y -q --no-install-recommends "${faltan[@]}"
  fi
}

# PostgreSQL on this machine, with role, database (DateStyle ISO, DMY) and schema when missing.
base_de_datos() {
  pg_lsclusters -h | awk '$4 != "online" { print $1, $2 }' | while read -r version cluster; do
    root pg_ctlcluster "$version" "$cluster" start
  done
  for _ in $(seq 30); do pg_isready -q -h localhost && break; sleep 1; done
  postgres psql -qtAc "SELECT 1 FROM pg_roles WHERE rolname = 'pacientes'" | grep -q 1 ||
    postgres psql -qc "CREATE ROLE pacientes LOGIN PASSWORD 'pacientes'"
  if ! postgres psql -qtAc "SELECT 1 FROM pg_database WHERE datname = 'pacientes'" | grep -q 1; then
    postgres createdb -O pacientes pacientes
    postgres psql -qc "ALTER DATABASE pacientes SET DateStyle TO 'ISO, DMY'"
  fi
  PGPASSWORD=pacientes psql -q -h localhost -U pacientes -d pacientes -f db/schema.sql
}

compilar() { for p in "$@"; do dotnet build -nologo -v q "$p"; done; }

case "${1:-}" in
  test)
    instalar; base_de_datos
    compilar 002_WORKLISTMELVADEX/tests 003_DBESTUDIOS/tests 001_XICaptureCSharp/tests 001_XICaptureCSharp/example
    fallo=0
    for prueba in 002_WORKLISTMELVADEX/tests/bin/Debug/net48/WORKLISTMELVADEX.Tests.dll \
                  003_DBESTUDIOS/tests/bin/Debug/net48/DBESTUDIOS.Tests.dll; do
      (cd "$(dirname "$prueba")" &&
        LANG=es_AR.UTF-8 MONO_IOMAP=all timeout 900 xvfb-run -a mono xunit.console.exe "$(basename "$prueba")" -noappdomain -parallel none) || fallo=1
    done
    timeout 900 dotnet test --no-build 001_XICaptureCSharp/tests || fallo=1
    exit $fallo ;;
  worklist)
    instalar; base_de_datos; compilar 002_WORKLISTMELVADEX/src
    programa=002_WORKLISTMELVADEX/src/bin/Debug/net48
    puerto=$(sed -n 2p "$programa/Config.dat" | tr -d '\r')
    titulo=$(sed -n 3p "$programa/Config.dat" | tr -d '\r')
    entradas=$(mktemp -d)
    mkdir "$entradas/$titulo" && : > "$entradas/$titulo/lockfile"
    for muestra in stubs/worklist/*.dump; do
      sed "s/@FECHA@/$(date +%Y%m%d)/" "$muestra" > "$entradas/entrada.dump"
      dump2dcm -q -g "$entradas/entrada.dump" "$entradas/$titulo/$(basename "$muestra" .dump).wl"
    done
    wlmscpfs -q -dfp "$entradas" "$puerto" &
    servidor=$!
    trap 'kill $servidor; rm -rf "$entradas"' EXIT
    (cd "$programa" && mono WORKLISTMELVADEX.exe) ;;
  estudios)
    instalar; base_de_datos; compilar 003_DBESTUDIOS/src
    programa=003_DBESTUDIOS/src/bin/Debug/net48
    # DirRemotoSelec.dat names .\ESTUDIOS\ in the folder the program starts in: a fresh copy of the samples.
    rm -rf "$programa/ESTUDIOS" && cp -r stubs/estudios "$programa/ESTUDIOS"
    (cd "$programa" && mono DBESTUDIOS.exe) ;;
  captura)
    instalar
    dotnet run --project 001_XICaptureCSharp/example ;;
  *)
    sed -n '2,8p' "$0"; exit 2 ;;
esac
