#!/usr/bin/env bash
# Builds and runs the store programs on this machine, with the stand-ins of stubs/ (see README).
#   ./store.sh test      build everything, then run all tests on a fresh database
#   ./store.sh vb        start the VB store program (002_MyStores)
#   ./store.sh csharp    start the C# store program (003_MyStoresCsharp)
set -euo pipefail
cd "$(dirname "$0")"
top=$(pwd)
export NTLM_USER_FILE=$top/stubs/SqlServer/ntlm-users MONO_IOMAP=all
runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe

build() {
    dotnet build -v q -nologo stubs/SqlServer -o stubs/SqlServer/bin/out
    for p in "$@"; do dotnet build -v q -nologo "$p"; done
}

# The printer stand-in: CUPS with the cups-pdf virtual printer.
printer() {
    pgrep -x cupsd >/dev/null || cupsd
    for _ in $(seq 50); do lpstat -r >/dev/null 2>&1 && break; sleep 0.2; done
    lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd -E
    lpadmin -d PDF
}

# The SQL Server stand-in on 127.0.0.1:1433, with the database file given.
database() {
    dotnet stubs/SqlServer/bin/out/SqlServer.dll "$1" 002_MyStores/src/Store.sql &
    server=$!
    trap 'kill $server' EXIT
    for _ in $(seq 100); do
        kill -0 $server && (echo >/dev/tcp/127.0.0.1/1433) 2>/dev/null && return
        sleep 0.2
    done
    echo "the SQL Server stand-in did not start" >&2; exit 1
}

case "${1:-}" in
test)
    build 001_MyStores/tests 002_MyStores/tests 003_MyStoresCsharp/tests
    printer
    rm -f "$top/tests.db"
    database "$top/tests.db"
    xvfb-run -a mono "$runner" 001_MyStores/tests/bin/Debug/net48/StoreDataSet1.Tests.dll \
        002_MyStores/tests/bin/Debug/net48/MyStores.Tests.dll \
        003_MyStoresCsharp/tests/bin/Debug/net48/MyStoresCsharp.Tests.dll -parallel none | tee "$top/tests.log" || true
    awk '/Total:/ && !/GRAND/ { gsub(/,/, ""); t += $3; e += $5; f += $7; s += $9 }
         END { printf "%d passed, %d failed, %d skipped\n", t - e - f - s, e + f, s; exit (e + f > 0 || t == 0) }' "$top/tests.log"
    ;;
vb)
    build 002_MyStores/src
    printer
    database "$top/Store.db"
    mono 002_MyStores/src/bin/Debug/net48/MyStores.exe
    ;;
csharp)
    build 003_MyStoresCsharp/src
    printer
    database "$top/Store.db"
    mono 003_MyStoresCsharp/src/bin/Debug/net48/MyStoresCsharp.exe
    ;;
*)
    sed -n '2,5p' "$0"; exit 2
    ;;
esac
