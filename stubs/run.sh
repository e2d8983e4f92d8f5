#!/usr/bin/env bash
# Runs a command (the program or its tests) beside the stand-ins that this machine needs:
# - where there is no display, a virtual one (Xvfb) with a window manager (openbox);
# - the SQL Server stand-in (instance .\DSI) on the SQLite file $SALON_DB (default ~/SalonIris.db);
# - a Windows logon for Integrated Security: gss-ntlmssp reads the user from $NTLM_USER_FILE.
# Usage: bash stubs/run.sh COMMAND [ARGUMENTS]
set -eu
here=$(cd "$(dirname "$0")" && pwd)
work=$(mktemp -d)
pids=()
cleanup() { for pid in "${pids[@]}"; do kill "$pid" 2>/dev/null || true; done; rm -rf "$work"; }
trap cleanup EXIT

if [ -z "${DISPLAY:-}" ]; then
  n=99; while [ -e "/tmp/.X11-unix/X$n" ]; do n=$((n + 1)); done
  Xvfb ":$n" -screen 0 1280x1024x24 >/dev/null 2>&1 & pids+=($!)
  export DISPLAY=":$n"
  for _ in $(seq 50); do [ -e "/tmp/.X11-unix/X$n" ] && break; sleep 0.1; done
  openbox >/dev/null 2>&1 & pids+=($!)
fi

if [ -z "${NTLM_USER_FILE:-}" ]; then
  echo 'SALON:salon:salon' > "$work/ntlm_user"
  export NTLM_USER_FILE="$work/ntlm_user"
fi

dotnet build "$here/SqlServer" -v q -nologo >/dev/null
dotnet "$here/SqlServer/bin/Debug/net10.0/SqlServer.dll" "${SALON_DB:-$HOME/SalonIris.db}" 1433 & pids+=($!)
for _ in $(seq 100); do (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null && break; sleep 0.1; done

"$@"
# "Reset All Settings And Reboot Server" starts the program anew: keep the stand-ins while it runs.
while pgrep -f '^[^ ]*mono [^ ]*TCP_Server\.exe' >/dev/null; do sleep 1; done
