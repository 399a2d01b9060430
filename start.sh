#!/usr/bin/env bash
# Builds CTWSyncDim and runs it here with the stand-ins of stubs/: maps the code's server names to
# this machine, starts the SQL Server stand-in (which recreates the databases and the companies'
# ledgers in $CTW_DATOS) and a display when there is none.
#   ./start.sh        the program (FrmMain)
#   ./start.sh /sdk   the SDK window (frmPrincipal)
#   ./start.sh test   builds and runs all the tests
set -e
cd "$(dirname "$0")"
root=$(pwd)
export LANG=es_MX.UTF-8 MONO_IOMAP=all CTW_DATOS="${CTW_DATOS:-$root/.datos}"
mkdir -p "$CTW_DATOS"
for host in erp.example conta.example; do
  grep -Eq "^[^#]*[[:space:]]$host([[:space:]]|\$)" /etc/hosts || echo "127.0.0.1 $host" >> /etc/hosts
done

dotnet build -nologo -v q stubs/SqlServer/SqlServer.vbproj
if [ "$1" = test ]; then dotnet build -nologo -v q tests/CTWSyncDim.Tests.vbproj; else dotnet build -nologo -v q src/CTWSyncDim.vbproj; fi

mono stubs/SqlServer/bin/Debug/net48/SqlServer.exe "$root" ct2017_COMERCIAL_EMPRESARIAL ct_PRESTAMOS_PELRATRA ctCEN_21 > "$CTW_DATOS/SqlServer.log" 2>&1 &
sqlserver=$!
trap 'kill $sqlserver 2>/dev/null' EXIT
for i in $(seq 60); do grep -q listo "$CTW_DATOS/SqlServer.log" && break; sleep 0.5; done
grep -q listo "$CTW_DATOS/SqlServer.log" || { cat "$CTW_DATOS/SqlServer.log"; exit 1; }

# Without a display, the program runs on a virtual one (Xvfb).
run() { if [ -z "$DISPLAY" ]; then xvfb-run -a -s "-screen 0 1280x1024x24" "$@"; else "$@"; fi; }
if [ "$1" = test ]; then
  runner=$(find "$(dotnet nuget locals global-packages -l | sed 's/^[^:]*: //')"xunit.runner.console -path '*net48*' -name xunit.console.exe | head -1)
  run mono "$runner" tests/bin/Debug/net48/CTWSyncDim.Tests.dll -parallel none -noappdomain
else
  run mono src/bin/Debug/net48/CTWSyncDim.exe "$@"
fi
