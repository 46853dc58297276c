#!/bin/bash
# Brings up what the program needs on this machine and then runs it, or its tests:
#   bash start.sh         build and start the program (under xvfb-run -a where there is no display)
#   bash start.sh test    build and run the tests
# It starts PostgreSQL (the server behind the SQL Server stand-in) with a role for this user,
# CUPS with a PDF printer (the printer's stand-in), puts stubs/ on the PATH (EXCEL.EXE) and sets
# MONO_IOMAP=all for the program's backslash paths.
set -e
ROOT=$(cd "$(dirname "$0")" && pwd)
ME=$(whoami)

pg_ctlcluster 15 main start 2>/dev/null || true
until pg_isready -q -h /var/run/postgresql; do sleep 1; done
if [ -z "$(su postgres -c "psql -tAc \"select 1 from pg_roles where rolname = '$ME'\"")" ]; then
    su postgres -c "createuser --superuser $ME"
fi

if ! lpstat -r | grep -q 'is running'; then cupsd; fi
until lpstat -r | grep -q 'is running'; do sleep 1; done
if ! lpstat -p PDF >/dev/null 2>&1; then
    lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
    lpadmin -d PDF
fi

export MONO_IOMAP=all
export PATH="$ROOT/stubs:$PATH"

if [ "$1" = test ]; then
    export BROWSER=true    # the pages the tests print are read back, not shown
    cd "$ROOT/tests"
    exec dotnet test
fi
dotnet build "$ROOT/src" -nologo -v q
cd "$ROOT/src/bin/Debug/net48"
exec mono PayrollMng.exe
