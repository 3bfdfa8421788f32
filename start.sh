#!/usr/bin/env bash
# Starts what Servicios needs (the CUPS PDF printer, PostgreSQL with the SQL Server stand-in, the
# SMTP stand-in), then Servicios.exe under Mono. --services starts only the services; --fresh
# reloads the database from the shipped schema.
set -euo pipefail
cd "$(dirname "$0")"
app=1; fresh=
for a in "$@"; do
  case $a in --services) app= ;; --fresh) fresh=--fresh ;; esac
done
# The code checks printer names against the installed printers; the shipped ranges name "PDF".
# (lpstat -r answers 0 even when the scheduler is down, so its text is read.)
if ! lpstat -r 2>/dev/null | grep -q "is running"; then
  service cups start >/dev/null 2>&1 || cupsd
  for i in $(seq 50); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.2; done
fi
lpstat -v PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
bash stubs/SqlServer/start.sh $fresh
bash stubs/Smtp/start.sh
[ -z "$app" ] && exit 0
dotnet build 002_Servicios/src/Servicios.vbproj -v q -nologo
cd 002_Servicios/src/bin/Debug/net48
run="env LANG=es_AR.UTF-8 LC_ALL=es_AR.UTF-8 MONO_IOMAP=all mono Servicios.exe"
if [ -n "${DISPLAY:-}" ]; then exec $run; else exec xvfb-run -a $run; fi
