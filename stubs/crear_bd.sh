#!/usr/bin/env bash
# Makes the sample databases in a folder: Informes.accdb, NAME.ACCDB (new program) and NAME.mdb
# (old program), SQLite files for the stand-in of the Access engine (stubs/OleDb.vb).
# Use: stubs/crear_bd.sh FOLDER [NAME]   (NAME: MODAS unless given)
set -e
aqui=$(cd "$(dirname "$0")" && pwd)
destino=$1
nombre=${2:-MODAS}
mkdir -p "$destino"
rm -f "$destino/Informes.accdb" "$destino/$nombre.ACCDB" "$destino/$nombre.mdb"
sqlite3 "$destino/Informes.accdb" < "$aqui/informes.sql"
cat "$aqui/bd_comun.sql" "$aqui/bd_nueva.sql" | sqlite3 "$destino/$nombre.ACCDB"
cat "$aqui/bd_comun.sql" "$aqui/bd_anterior.sql" | sqlite3 "$destino/$nombre.mdb"
