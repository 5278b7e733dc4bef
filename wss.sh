#!/usr/bin/env bash
# Builds WebshellScanner and sets this host up for it, then starts it under Mono or runs its tests.
#   ./wss.sh start [arguments]   start the program, its update check answered by the update-site stand-in
#   ./wss.sh test                run the tests; prints "N passed, N failed"
# Run as root: it mounts a small disk image as a second drive where the machine has only one and
# installs the Internet Explorer stand-in. Without a display it starts Xvfb (left running, :77).
set -euo pipefail
cd "$(dirname "$0")"
program=$PWD/WebshellScanner/bin/Release/net48
tests=$PWD/tests/bin/Release/net48
export MONO_IOMAP=all

dotnet build tests/WebshellScanner.Tests.vbproj -c Release -nologo -v q
# The WMI stand-in goes beside the program, where Mono loads it in place of its own.
cp stubs/System.Management/bin/Release/net48/System.Management.dll "$program/"

# Scanner_Load selects the second drive: Mono lists only mounts backed by a device.
if [ "$(findmnt -rn -o SOURCE | grep -c '^/dev/')" -lt 2 ]; then
    mkdir -p /mnt/wss-drive
    if ! mountpoint -q /mnt/wss-drive; then
        rm -f /tmp/wss-drive.img
        truncate -s 4M /tmp/wss-drive.img
        mkfs.ext2 -q -F /tmp/wss-drive.img
        mount -o loop /tmp/wss-drive.img /mnt/wss-drive
    fi
fi
install -D -m 755 stubs/iexplore.sh "/Program Files/Internet Explorer/iexplore.exe"
if [ -z "${DISPLAY:-}" ]; then
    pgrep -f "Xvfb :77" >/dev/null || { Xvfb :77 -screen 0 1280x1024x24 >/dev/null 2>&1 & sleep 2; }
    export DISPLAY=:77
fi

case "${1:-}" in
start)
    shift
    python3 stubs/update-site/site.py 8931 &
    site=$!
    trap 'kill $site' EXIT
    sleep 1
    http_proxy=http://127.0.0.1:8931 mono "$program/WebshellScanner.exe" "$@"
    ;;
test)
    cd "$tests"
    # Into a file, not a pipe: a program a failed test leaves running must not hold the run open.
    # Under load Mono here now and then can't open the display, or crashes or hangs in its drawing
    # library. Such a run (no summary, or "Could not open display") is run once more, after what it
    # left behind: the programs and site the tests started, and the report made a folder.
    for attempt in 1 2; do
        rm -rf Result.html
        timeout 600 mono xunit.console.exe WebshellScanner.Tests.dll -noappdomain -parallel none > xunit.log 2>&1 || true
        grep -q "Total: " xunit.log && ! grep -q "Could not open display" xunit.log && break
        pkill -f "/wss-[0-9a-f]{32}/" || true
        [ "$attempt" = 2 ] || { cat xunit.log; echo "Mono failed on this host; running the tests once more."; }
    done
    cat xunit.log
    # The runner's summary: "Total: N, Errors: N, Failed: N, Skipped: N".
    sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' xunit.log | {
        read -r total errors failed skipped
        echo "$((total - errors - failed - skipped)) passed, $((errors + failed)) failed, $skipped skipped"
        [ "$total" -gt 0 ] && [ "$((errors + failed))" -eq 0 ]
    }
    ;;
*)
    echo "usage: $0 start [arguments] | test" >&2
    exit 2
    ;;
esac
