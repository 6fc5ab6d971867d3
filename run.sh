#!/usr/bin/env bash
# bash run.sh test:  installs what is missing, builds BPShell and runs its tests.
# bash run.sh start: builds BPShell and starts it under Xvfb, in the working folder run/.
# Both start Azurite (the stand-in blob storage) on 127.0.0.1:10000 and put stubs/ first on PATH,
# so that Restart runs the shutdown stand-in and never restarts this machine.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
cd "$root"

if ! command -v mono >/dev/null || ! command -v Xvfb >/dev/null; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y mono-devel libgdiplus xvfb
fi
[ -d stubs/node_modules ] || (cd stubs && npm ci)

export PATH="$root/stubs:$PATH"
pids=()
# Azurite closes on the first signal but stays until the second.
trap 'kill "${pids[@]}" 2>/dev/null; sleep 1; kill -9 "${pids[@]}" 2>/dev/null || true' EXIT
mkdir -p run
if [ -z "${DISPLAY:-}" ]; then
  # Xvfb takes a free display and writes its number once it is ready.
  Xvfb -displayfd 3 -screen 0 1280x800x24 -nolisten tcp 3>run/display & pids+=($!)
  for _ in $(seq 100); do [ -s run/display ] && break; sleep 0.2; done
  export DISPLAY=:$(cat run/display)
  echo "Xvfb display: $DISPLAY"
fi
if [ "${1:-}" = start ]; then storage=(--location run/azurite); else storage=(--inMemoryPersistence); fi
stubs/node_modules/.bin/azurite-blob --blobHost 127.0.0.1 --blobPort 10000 --skipApiVersionCheck --silent "${storage[@]}" & pids+=($!)
for _ in $(seq 100); do (exec 3<>/dev/tcp/127.0.0.1/10000) 2>/dev/null && break; sleep 0.2; done

case "${1:-}" in
  test)
    dotnet test tests/BPShell.Tests.vbproj
    ;;
  start)
    dotnet build src/BPShell.vbproj
    cp stubs/Keys.xml src/bin/Debug/net48/
    python3 -m zipfile -c run/bp.zip stubs/bp/*
    node stubs/seed.js bpshell run/bp.zip
    cd run && mono ../src/bin/Debug/net48/BPShell.exe
    ;;
  *)
    echo "use: bash run.sh test|start" >&2
    exit 2
    ;;
esac
