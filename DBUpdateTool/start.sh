#!/usr/bin/env bash
# Opens DBUpdateTool against the SQL Server stand-in on this machine. Starts stubs/SqlServer with its
# .config's settings (127.0.0.1,14330, sa) and the databases of db/ in a fresh data folder, puts
# db/DataBaseChange.xml where XmlManagement reads it ($XDG_DATA_HOME/TeltavikDataService), runs the
# tool (under Xvfb when there is no display) and stops the stand-in when the window closes.
# Build first: dotnet build EnterpriseApplications.sln -c Release
set -u
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
run=$(mktemp -d)
export XDG_DATA_HOME="$run/appdata"
mkdir -p "$XDG_DATA_HOME/TeltavikDataService"
cp db/DataBaseChange.xml "$XDG_DATA_HOME/TeltavikDataService/"

mono stubs/SqlServer/bin/Release/SqlServer.exe --data "$run/data" --scripts db &
server=$!
trap 'kill $server; wait $server 2>/dev/null; rm -rf "$run"' EXIT
until (exec 3<>/dev/tcp/127.0.0.1/14330) 2>/dev/null; do
  kill -0 $server 2>/dev/null || { echo "the SQL Server stand-in did not start"; exit 1; }
  sleep 0.2
done

if [ -n "${DISPLAY:-}" ]; then
  mono DBUpdateTool/src/bin/Release/DBUpdateTool.exe
else
  xvfb-run -a mono DBUpdateTool/src/bin/Release/DBUpdateTool.exe
fi
