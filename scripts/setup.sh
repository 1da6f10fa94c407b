#!/usr/bin/env bash
# Sourced by test.sh and start.sh: installs what is missing from Debian's packages, starts MariaDB
# on 127.0.0.1:3307 with a data folder of its own (.data/, lower_case_table_names=1) and Xvfb with a
# window manager where no display is set. db_create NAME makes a database from src/schema.sql if it
# is missing.
set -e
root=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)
need=""
# mono-devel brings the facades (netstandard.dll) the test host needs.
for p in mono-runtime mono-devel libmono-system-windows-forms4.0-cil libmono-system-data4.0-cil mariadb-server xvfb matchbox-window-manager; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need >/dev/null
fi

db() { mariadb --protocol=tcp -h127.0.0.1 -P3307 -uroot "$@"; }
if ! db -e "select 1" >/dev/null 2>&1; then
  mkdir -p "$root/.data"
  if [ ! -d "$root/.data/mysql/mysql" ]; then
    mariadb-install-db --user=root --datadir="$root/.data/mysql" --auth-root-authentication-method=normal >/dev/null
  fi
  mariadbd --user=root --datadir="$root/.data/mysql" --port=3307 --bind-address=127.0.0.1 \
    --socket="$root/.data/mysqld.sock" --lower_case_table_names=1 >"$root/.data/mysqld.log" 2>&1 &
  for i in $(seq 60); do db -e "select 1" >/dev/null 2>&1 && break; sleep 1; done
fi
db_create() {
  if [ -z "$(db -N -e "show databases like '$1'")" ]; then
    db -e "create database $1"
    db "$1" <"$root/src/schema.sql"
  fi
}

if [ -z "${DISPLAY:-}" ]; then
  Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
  export DISPLAY=:99
  sleep 1
  # Mono's SendKeys (Enter's {tab}) goes to the window the window manager marks active.
  matchbox-window-manager -use_titlebar no >/dev/null 2>&1 &
fi
export MONO_IOMAP=all
