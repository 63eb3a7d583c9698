#!/usr/bin/env bash
# Builds everything and runs the tests under Mono and Xvfb against the MariaDB stand-in.
# Extra arguments go to the xunit console runner (e.g. -class Tests.SkillsConsolidatorTests).
set -eu
cd "$(dirname "$0")"
out=${RS_OUT:-$PWD}
bash stubs/db/start-db.sh
dotnet build RS.slnx -nologo -v q
export MONO_IOMAP=all
xvfb-run -a mono "$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" "$out/bin/Tests.dll" -noshadow "$@"
