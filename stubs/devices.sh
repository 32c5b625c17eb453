#!/usr/bin/env bash
# Stand-in for the hardware set-up: builds the pty shim (libptyshim.so, lets Mono's SerialPort open a
# pseudo-terminal) and the device program (EnOcean gateway + DALI controllers + sensor stick),
# bridges pty pairs with socat, and starts the device program or EVVIVO itself.
#
#   stubs/devices.sh build                   build stubs/bin/libptyshim.so and stubs/device
#   stubs/devices.sh bridge APPLINK DEVLINK  socat pty pair in the background; prints socat's PID
#   stubs/devices.sh [start] [ARGS...]       build, bridge /dev/ttyUSB90<->/tmp/evvivo-gateway and
#                                            /dev/ttyUSB91<->/tmp/evvivo-stick, run the device
#                                            program in the foreground (default ARGS:
#                                            --device 0421A0B1:0,1,2,5); socat stops with it
#   stubs/devices.sh app [ARGS...]           run src/bin/Debug/net48/EVVIVO.exe with the shim
#                                            and stubs/ on PATH (explorer.exe); needs a display,
#                                            e.g. xvfb-run -a stubs/devices.sh app; EVVIVO_EXE=path
#                                            runs another build
set -euo pipefail

HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
ROOT="$(dirname "$HERE")"
SHIM="$HERE/bin/libptyshim.so"
DEVEXE="$HERE/device/bin/Debug/net48/EvvivoDevice.exe"
APPEXE="${EVVIVO_EXE:-$ROOT/src/bin/Debug/net48/EVVIVO.exe}"

need_socat() {
  command -v socat >/dev/null && return
  echo "socat missing, installing it" >&2
  apt-get install -y socat >&2 || { apt-get update >&2 && apt-get install -y socat >&2; }
}

build() {
  need_socat
  mkdir -p "$HERE/bin"
  gcc -shared -fPIC -O2 -Wall -o "$SHIM" "$HERE/ptyshim.c" -ldl
  dotnet build "$HERE/device/EvvivoDevice.vbproj" -nologo -v q -clp:ErrorsOnly >&2
}

# bridge APPLINK DEVLINK: prints the PID of the socat process joining the two pty links.
bridge() {
  local app="$1" dev="$2" link
  need_socat
  for link in "$app" "$dev"; do
    if [ -L "$link" ] && [ ! -e "$link" ]; then rm -f "$link"; fi      # left by a killed socat
    if [ -e "$link" ]; then echo "$link exists already (another bridge running?)" >&2; return 1; fi
  done
  socat "pty,raw,echo=0,link=$app" "pty,raw,echo=0,link=$dev" </dev/null >/dev/null 2>&1 &
  local pid=$!
  for _ in $(seq 100); do
    if [ -e "$app" ] && [ -e "$dev" ]; then echo "$pid"; return 0; fi
    kill -0 "$pid" 2>/dev/null || break
    sleep 0.05
  done
  kill "$pid" 2>/dev/null || true
  echo "socat did not make $app and $dev" >&2
  return 1
}

start() {
  build
  local p1 p2
  p1=$(bridge /dev/ttyUSB90 /tmp/evvivo-gateway)
  p2=$(bridge /dev/ttyUSB91 /tmp/evvivo-stick) || { kill "$p1"; return 1; }
  trap 'kill '"$p1 $p2"' 2>/dev/null || true' EXIT
  echo "bridges: /dev/ttyUSB90 <-> /tmp/evvivo-gateway (socat $p1), /dev/ttyUSB91 <-> /tmp/evvivo-stick (socat $p2)" >&2
  if [ $# -eq 0 ]; then set -- --device 0421A0B1:0,1,2,5; fi
  # In the background (stdin passed on explicitly) so that a signal to this script also ends it.
  LD_PRELOAD="$SHIM" mono "$DEVEXE" --gateway /tmp/evvivo-gateway --stick /tmp/evvivo-stick "$@" 0<&0 &
  local dev=$!
  trap 'kill '"$dev $p1 $p2"' 2>/dev/null || true' EXIT
  trap 'exit 130' INT TERM HUP
  wait "$dev"
}

app() {
  [ -f "$SHIM" ] || build
  [ -f "$APPEXE" ] || dotnet build "$ROOT/src/EVVIVO.vbproj" -nologo -v q -clp:ErrorsOnly >&2
  PATH="$HERE:$PATH" LD_PRELOAD="$SHIM" MONO_IOMAP=all exec mono "$APPEXE" "$@"
}

cmd="${1:-start}"
case "$cmd" in
  build) build ;;
  bridge) shift; [ $# -eq 2 ] || { echo "usage: $0 bridge APPLINK DEVLINK" >&2; exit 2; }; bridge "$@" ;;
  start) shift || true; start "$@" ;;
  app) shift; app "$@" ;;
  -*) start "$@" ;;
  *) echo "usage: $0 [build | bridge APPLINK DEVLINK | start [device args] | app [args]]" >&2; exit 2 ;;
esac
