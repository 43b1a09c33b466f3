#!/bin/sh
# Builds the native stand-ins into $1 (the folder of SchedLib.dll) and maps the project's
# DllImport names onto them for Mono.
set -e
out=$1
src=$(dirname "$0")
for lib in netlib:NetLib coredll:coredll cellcore:cellcore bthutil:BthUtil cemapi:cemapi; do
  gcc -shared -fPIC -O2 -o "$out/lib${lib#*:}.so" "$src/${lib%%:*}.c" -lssl -lcrypto -lpthread
done
gcc -shared -fPIC -O2 -o "$out/libaygshell.so" "$src/aygshell.c" -L"$out" -lcoredll -Wl,-rpath,'$ORIGIN'
cp "$src/SchedLib.dll.config" "$out/"
