#!/usr/bin/env bash
# Builds everything and runs the tests under Mono and Xvfb against the MariaDB stand-in.
# Extra arguments go to the xunit console runner (e.g. -class Tests.SkillsConsolidatorTests).
set -eu
cd "$(dirname "$0")"
out=${RS_OUT:-$PWD}
bash stubs/db/start-db.sh
bash stubs/printer/start-printer.sh
dotnet build RS.slnx -nologo -v q
export MONO_IOMAP=all FONTCONFIG_FILE=$PWD/stubs/fonts/fonts.conf
log=$(mktemp)
# The runner runs the parts as the host program does: under the host's config (Host.exe.config).
tools=$out/obj/xunit-runner
mkdir -p "$tools"
cp "$HOME"/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.* "$tools"
cp "$out/bin/Host.exe.config" "$tools/xunit.console.exe.config"
# Mono's WinForms thread sometimes keeps the runner from exiting after the last test: once the
# run has finished, give it a minute, then stop it and judge the run by its own report. Now and then
# Mono itself crashes in native code (libgdiplus freeing a font on the finalizer thread) and its crash
# reporter hangs: the runner is stopped and the tests run once more.
for attempt in 1 2; do
  xvfb-run -a mono "$tools/xunit.console.exe" "$out/bin/Tests.dll" -noshadow "$@" > "$log" 2>&1 &
  runner=$!
  for _ in $(seq 1 3600); do
    grep -q "Finished: *Tests\|Native Crash Reporting" "$log" && break
    kill -0 $runner 2>/dev/null || break
    sleep 1
  done
  for _ in $(seq 1 60); do kill -0 $runner 2>/dev/null || break; sleep 1; done
  kill -0 $runner 2>/dev/null && { pkill -P $runner || true; kill $runner 2>/dev/null || true; }
  cat "$log"
  grep -q "Native Crash Reporting" "$log" || break
  echo "Mono crashed in native code: running the tests again ($attempt)"
done
grep -q "Finished: *Tests" "$log" && ! grep -q "\[FAIL\]" "$log"
