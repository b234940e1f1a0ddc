#!/usr/bin/env bash
# Installs what is missing, starts the local servers, builds the solution and runs every test project.
set -euo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all

bash scripts/setup.sh
for s in scripts/postgres.sh scripts/afip-server.sh scripts/jaldavan-dbs.sh scripts/jaldavan-sftp.sh; do [ -f "$s" ] && bash "$s"; done

dotnet build Sabio.sln -v q -clp:ErrorsOnly -nologo
# The AI chat stand-in that the desktop's chat test talks to (http://127.0.0.1:5090).
dotnet stubs/ChatIAServer/bin/Debug/net10.0/ChatIAServer.dll > /tmp/chatia-server.log 2>&1 &
chat=$!
trap 'kill $chat 2>/dev/null' EXIT

fail=0
# Every test project that the solution lists.
for p in $(dotnet sln Sabio.sln list | grep '^tests/'); do
  if grep -q '<TargetFramework>net48</TargetFramework>' "$p"; then
    # .NET Framework tests run on Mono with xunit's console runner.
    dir=$(dirname "$p"); name=$(basename "${p%.*}")
    runner=$(ls ~/.nuget/packages/xunit.runner.console/*/tools/net48/xunit.console.exe | tail -n 1)
    xvfb-run -a mono "$runner" "$dir/bin/Debug/net48/$name.dll" -parallel none -noshadow || fail=1
  else
    dotnet test "$p" --no-build -v q --nologo || fail=1
  fi
done
exit $fail
