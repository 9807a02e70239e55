#!/usr/bin/env bash
# Compila tutto, anche la libreria stand-in di stubs/, ed esegue tutti i test con gli stand-in di Windows.
# I test aprono finestre: serve un display (xvfb-run -a ./build.sh dove non c'e').
set -e
qui=$(cd "$(dirname "$0")" && pwd)
cd "$qui"
gcc -shared -fPIC -O2 -Wall -o stubs/libcdrive.so stubs/cdrive.c -ldl
dotnet build fe_pdv.sln
. stubs/ambiente.sh
dotnet test fe_pdv.sln --no-build -m:1
