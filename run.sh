#!/usr/bin/env bash
# Starts the program (001_JalveRio) with the stand-ins it needs, as an installed copy would start:
#   builds what is missing or older than its sources, starts the SQL Server stand-in and the web service stand-in
#   on free ports of 127.0.0.1, gives the install folder what an installer would (tests/TryLauncher install:
#   settings file, SQL login, local-database marker, backup task), then runs the program under Mono
#   (under Xvfb when there is no DISPLAY). The install folder is the program's own default, /bmo/ (c:\bmo\ on Windows).
# Usage: ./run.sh            the program, to its login screen
#        ./run.sh FORM       the try launcher instead: the same start, then FORM (frmPOS25x, MDIAccounting,
#                            frmAttendanceClock3x ...) opened past the licence gate as the try user "try" (password "try")
# Stand-in logs: /bmo/logs/
set -euo pipefail
ROOT="$(cd "$(dirname "$0")" && pwd)"
cd "$ROOT"
export MONO_IOMAP=all
# The Windows fonts the forms name, matched to metric-alike ones (see fonts.conf).
export FONTCONFIG_FILE="$ROOT/fonts.conf"
INSTALL=/bmo/
DATA=/bmo
# The build's output folder: beside the project, or under BUILD_ROOT when that is set (as for side-by-side builds).
out() { if [ -n "${BUILD_ROOT:-}" ]; then echo "$BUILD_ROOT/$1/bin/Debug/$1.exe"; else echo "$2/bin/Debug/$1.exe"; fi; }
EXE=$(out JalveRio 001_JalveRio/src)
SQL=$(out SqlServer stubs/SqlServer)
WEB=$(out WebService stubs/WebService)
TRY=$(out TryLauncher tests/TryLauncher)

# Builds a project when its program is missing or older than a source file it is built from.
build() { # project exe source-folders...
  local proj=$1 exe=$2; shift 2
  if [ ! -f "$exe" ] || [ -n "$(find "$@" \( -name '*.vb' -o -name '*.vbproj' -o -name '*.resx' -o -name '*.repx' \) -newer "$exe" -not -path '*/obj/*' -not -path '*/bin/*' -print -quit)" ]; then
    echo "building $proj"
    dotnet build "$proj" -nologo -v q >/tmp/jalverio-build.log 2>&1 || { grep -E " error " /tmp/jalverio-build.log | sort -u | head -40; echo "build failed: $proj"; exit 1; }
  fi
}
build 001_JalveRio/src/JalveRio.vbproj "$EXE" 001_JalveRio 002_bmocontacts 003_ixlavel 004_xwKeyBoard stubs Directory.Build.props
build stubs/SqlServer/SqlServer.vbproj "$SQL" stubs/SqlServer
build stubs/WebService/WebService.vbproj "$WEB" stubs/WebService
build tests/TryLauncher/TryLauncher.vbproj "$TRY" tests/TryLauncher 001_JalveRio 002_bmocontacts 003_ixlavel 004_xwKeyBoard stubs Directory.Build.props
# libgdiplus opens the files of Image.Save and Image.FromFile with fopen as it is given them: preloaded, this fopen maps a
# Windows path as MONO_IOMAP does (stubs/GdiplusPaths), so a picture saved to c:\bmo\img\... lands in /bmo/img/.
PATHS_SO="$ROOT/stubs/GdiplusPaths/bin/libgdiplus-paths.so"
if [ ! -f "$PATHS_SO" ] || [ stubs/GdiplusPaths/gdiplus-paths.c -nt "$PATHS_SO" ]; then
  mkdir -p stubs/GdiplusPaths/bin && gcc -shared -fPIC -O2 -o "$PATHS_SO" stubs/GdiplusPaths/gdiplus-paths.c -ldl
fi
export LD_PRELOAD="$PATHS_SO"

free_port() {
  local p
  while :; do
    p=$((20000 + RANDOM % 30000))
    (echo >"/dev/tcp/127.0.0.1/$p") 2>/dev/null || { echo "$p"; return; }
  done
}
mkdir -p "$DATA/logs" "$DATA/sqldata"

# The machine's printer: CUPS with Debian's cups-pdf queue "PDF" as the default; printed files land in ~/PDF/.
start_printer() {
  pgrep -x cupsd >/dev/null || cupsd
  for _ in $(seq 20); do lpstat -r >/dev/null 2>&1 && break; sleep 0.5; done
  lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
  lpadmin -d PDF
}
start_printer >/dev/null 2>&1 || echo "no printer: CUPS did not start (printing jobs will fail)"
PIDS=()
cleanup() { for p in "${PIDS[@]}"; do kill "$p" 2>/dev/null || true; done; }
trap cleanup EXIT

# Waits until a stand-in has printed its "listening" line.
wait_listening() { # log pid name
  for _ in $(seq 1 100); do
    grep -q "listening" "$1" 2>/dev/null && return 0
    kill -0 "$2" 2>/dev/null || break
    sleep 0.2
  done
  echo "$3 did not start:"; cat "$1"; exit 1
}

SQLPORT=$(free_port)
mono "$SQL" "$SQLPORT" "$DATA/sqldata" >"$DATA/logs/sqlserver.log" 2>&1 &
PIDS+=($!)
wait_listening "$DATA/logs/sqlserver.log" "${PIDS[-1]}" "SQL Server stand-in"
head -1 "$DATA/logs/sqlserver.log"

WEBPORT=$(free_port)
# The installer's step prints the connection string of the program's catalog, which the web stand-in reads.
CONN=$(mono "$TRY" install "$INSTALL" "$SQLPORT" "$WEBPORT" | tail -1)
mono "$WEB" "$WEBPORT" "$CONN" >"$DATA/logs/webservice.log" 2>&1 &
PIDS+=($!)
wait_listening "$DATA/logs/webservice.log" "${PIDS[-1]}" "web service stand-in"
head -1 "$DATA/logs/webservice.log"

RUN=(mono "$EXE")
[ $# -gt 0 ] && RUN=(mono "$TRY" "$1" "$INSTALL")
if [ -n "${DISPLAY:-}" ]; then
  "${RUN[@]}"
else
  xvfb-run -a -s "-screen 0 1280x1024x24" "${RUN[@]}"
fi
