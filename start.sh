#!/usr/bin/env bash
# Starts the program here: puts stock.mdb (from src/stock.sql) and the receipt program's stand-in
# data in place under $HOME when they are missing, makes the desktop folder that Windows always has
# (the lists write their CSV there), starts the MEDIS server stand-in (reached through http_proxy),
# then runs the built program under Mono.
set -e
root=$(cd "$(dirname "$0")" && pwd)
data=$HOME/weltera_stock rpp=$HOME/RPPCAL
mkdir -p "$data" "$rpp" "$HOME/Desktop"
[ -f "$data/stock.mdb" ] || sqlite3 "$data/stock.mdb" < "$root/src/stock.sql"
[ -f "$rpp/recept.mdb" ] || sqlite3 "$rpp/recept.mdb" < "$root/stubs/RPPCAL/recept.sql"
for f in "$root"/stubs/RPPCAL/*.csv; do [ -f "$rpp/$(basename "$f")" ] || cp "$f" "$rpp/"; done
mono "$root/stubs/medis/bin/Debug/net48/MedisServer.exe" "$root/stubs/medis/archives" 8081 &
trap 'kill $!' EXIT
cd "$root/src/bin/Debug/net48"
http_proxy=http://127.0.0.1:8081/ LANG=ja_JP.UTF-8 MONO_IOMAP=all mono WindowsApplication1.exe
