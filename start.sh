#!/usr/bin/env bash
# Starts the program: the MariaDB stand-in (schema created on first use) and the host window with every part.
set -eu
cd "$(dirname "$0")"
bash stubs/db/start-db.sh
bash stubs/printer/start-printer.sh
[ -f bin/Host.exe ] || dotnet build RS.slnx -nologo -v q
export MONO_IOMAP=all FONTCONFIG_FILE=$PWD/stubs/fonts/fonts.conf
if [ -z "${DISPLAY:-}" ]; then exec xvfb-run -a mono bin/Host.exe; else exec mono bin/Host.exe; fi
