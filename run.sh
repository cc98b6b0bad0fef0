#!/usr/bin/env bash
# Runs MELRINIA or RALLELIA against the LCIC-WIM board stand-in (stubs/board) on a socat pty pair.
#   ./run.sh MELRINIA|RALLELIA [items-file]   builds, prepares ./rundir/run and runs the program there
#   ./run.sh --board-only <dir> [items-file]  only the pty pair, board stand-in, registry entry and
#                                             Hisgraph.exe in <dir>; prints <dir>/board.env and returns
#   ./run.sh --stop <dir>                     stops what --board-only started in <dir>
#   ./run.sh --test [dotnet test options]     builds everything and runs all tests (under xvfb-run)
# The program's port is COM$PORT (default 3) in its working folder, named in LastPort.txt there.
# Items file format: top of stubs/board/Program.vb. BOARD_TRACE=1 logs the board's traffic (board.log).
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
port=${PORT:-3}
native=$root/stubs/native/lib
out=bin/Debug/net48

build_stubs() {
    bash "$root/stubs/native/build.sh"
    local p
    for p in board/Board Hisgraph/Hisgraph; do
        [ "$root/stubs/$p.vbproj" -ot "$root/stubs/${p%/*}/$out/${p#*/}.exe" ] &&
            [ "$root/stubs/${p%/*}/Program.vb" -ot "$root/stubs/${p%/*}/$out/${p#*/}.exe" ] ||
            dotnet build "$root/stubs/$p.vbproj" -nologo -v q >&2
    done
}

# Pty pair COM$port <-> .board in <dir>, the stand-in on .board, Hisgraph.exe in <dir> and in the
# registry Mono reads (MONO_REGISTRY_PATH=<dir>/registry; App Paths key, default value), LastPort.txt,
# and ..\UseSerialPortOnly.txt (the file the program writes when the user picks serial ports only).
start_board() {
    local dir items="" key
    dir=$(mkdir -p "$1" && cd "$1" && pwd)
    [ -z "${2:-}" ] || items=$(realpath "$2")
    mkdir -p "$dir/DATA"
    rm -f "$dir/COM$port" "$dir/.board"
    socat pty,link="$dir/COM$port",raw,echo=0 pty,link="$dir/.board",raw,echo=0 2>"$dir/socat.log" &
    local socat_pid=$!
    for _ in $(seq 50); do [ -e "$dir/COM$port" ] && [ -e "$dir/.board" ] && break; sleep 0.1; done
    LD_PRELOAD=$native/ptyfix.so mono "$root/stubs/board/$out/Board.exe" "$dir/.board" $items >"$dir/board.log" 2>&1 &
    local board_pid=$!
    cp "$root/stubs/Hisgraph/$out/Hisgraph.exe" "$dir/Hisgraph.exe"
    # The code looks for CurDir() & "\Hisgraph.exe " (Windows drops the trailing space, Linux does not).
    cp "$dir/Hisgraph.exe" "$dir/Hisgraph.exe "
    key="$dir/registry/LocalMachine/software/microsoft/windows/currentversion/app paths/hisgraph.exe"
    mkdir -p "$key"
    printf '<values>\n<value name=""\ntype="string">%s</value>\n</values>\n' "$dir/Hisgraph.exe" >"$key/values.xml"
    printf '%s\n115200\n0\n' "$port" >"$dir/LastPort.txt"
    [ -e "$dir/../UseSerialPortOnly.txt" ] || echo UseSerialPortOnly >"$dir/../UseSerialPortOnly.txt"
    for _ in $(seq 100); do grep -q "board stand-in on" "$dir/board.log" 2>/dev/null && break; sleep 0.1; done
    cat >"$dir/board.env" <<EOF
SOCAT_PID=$socat_pid
BOARD_PID=$board_pid
COM=$dir/COM$port
MONO_IOMAP=all
MONO_REGISTRY_PATH=$dir/registry
LD_PRELOAD=$native/ptyfix.so
LD_LIBRARY_PATH=$native
EOF
}

stop_board() {
    local f=$1/board.env pid
    [ -f "$f" ] || return 0
    for pid in $(sed -n 's/^\(BOARD\|SOCAT\)_PID=//p' "$f"); do
        # only our processes: their command lines name the pty links in <dir>
        grep -qF "$(cd "$1" && pwd)/" "/proc/$pid/cmdline" 2>/dev/null && kill "$pid"
    done
    rm -f "$f"
}

# Runs "$@" on the display, or on a new Xvfb one with a window manager (forms get Activated only under one).
# The forms' "Microsoft Sans Serif" is mapped to a font of the same metrics (DejaVu is too tall for the labels).
on_display() {
    mkdir -p "$root/rundir"
    printf '<?xml version="1.0"?>\n<fontconfig><include>/etc/fonts/fonts.conf</include><alias binding="same"><family>Microsoft Sans Serif</family><prefer><family>Nimbus Sans</family></prefer></alias></fontconfig>\n' >"$root/rundir/fonts.conf"
    export FONTCONFIG_FILE=$root/rundir/fonts.conf
    if [ -n "${DISPLAY:-}" ]; then "$@"; else xvfb-run -a -s "-screen 0 1280x1024x24" bash -c 'openbox >/dev/null 2>&1 & "$@"' _ "$@"; fi
}

case "${1:-}" in
--board-only)
    [ $# -ge 2 ] || { sed -n '2,10p' "$0"; exit 2; }
    build_stubs
    start_board "$2" "${3:-}"
    cat "$2/board.env"
    ;;
--stop)
    stop_board "${2:?dir}"
    ;;
--test)
    build_stubs
    dotnet build "$root/All.slnx" -nologo -v q
    # The tests run the programs in-process against the stand-in (tests/Shared/BoardHarness.vb).
    export MONO_IOMAP=all MONO_REGISTRY_PATH=$root/rundir/test-registry LD_PRELOAD=$native/ptyfix.so \
        LD_LIBRARY_PATH="$native${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
    on_display dotnet test "$root/All.slnx" -m:1 "${@:2}"
    ;;
MELRINIA | RALLELIA)
    proj=$root/$1/src/$1.vbproj
    dotnet build "$proj" -nologo -v q
    build_stubs
    dir=$root/rundir/run
    stop_board "$dir"
    start_board "$dir" "${2:-}"
    trap 'stop_board "$dir"' EXIT
    cd "$dir"
    set -- env MONO_IOMAP=all MONO_REGISTRY_PATH="$dir/registry" LD_PRELOAD="$native/ptyfix.so" \
        LD_LIBRARY_PATH="$native${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}" mono "$(dirname "$proj")/$out/$1.exe"
    on_display "$@"
    ;;
*)
    sed -n '2,10p' "$0"
    exit 2
    ;;
esac
