#!/usr/bin/env bash
# Starts the stand-in services and the stand-in CAD program with the add-in loaded, on the
# documents named as arguments (paths of .ipt, .iam, .idw files).
set -euo pipefail
docs=()
for d in "$@"; do docs+=("$(realpath -m -- "$d")"); done # paths are the caller's, taken before the cd
cd "$(dirname "$0")"
dotnet build stubs/Servers/Servers.vbproj -nologo -v q -clp:ErrorsOnly
dotnet build stubs/Inventor/App/InventorStandIn.vbproj -nologo -v q -clp:ErrorsOnly

port=${SELNOTRA_SERVICES_PORT:-18089}
data=$(mktemp -d)
cp -r stubs/Servers/data/. "$data"
mono stubs/Servers/bin/Debug/net48/Servers.exe "$port" "$data" >"$data/servers.log" 2>&1 &
servers=$!
app=
trap 'kill $app $servers 2>/dev/null; rm -rf "$data"' EXIT
trap 'exit 130' INT TERM
for _ in $(seq 50); do
  (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null && break
  kill -0 $servers 2>/dev/null || { cat "$data/servers.log" >&2; exit 1; }
  sleep 0.2
done

# The update service is left unset: its enable answer is always "disable" (a licence check), which would remove the add-in's tabs.
export SELNOTRA_BOM_SERVER="http://127.0.0.1:$port"
export SELNOTRA_PORTAL="http://127.0.0.1:$port"
export SELNOTRA_VAULT_SERVER="127.0.0.1:$port"
export MONO_IOMAP=all PATH="$PWD/stubs/Explorer:$PATH"
mono stubs/Inventor/App/bin/Debug/net48/InventorStandIn.exe ${docs[@]+"${docs[@]}"} &
app=$!
wait $app
