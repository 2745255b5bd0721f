# Sourced by ./start and tests/run: gives the program a display with a window manager (Form.ActiveForm
# is Nothing without one) when none is set, and the settings it runs with here.
if [ -z "${DISPLAY:-}" ]; then
    n=90; while [ -e /tmp/.X$n-lock ]; do n=$((n + 1)); done
    export DISPLAY=:$n
    Xvfb "$DISPLAY" -screen 0 1280x900x24 >/dev/null 2>&1 &
    xvfb_pid=$!
    sleep 1
    openbox >/dev/null 2>&1 &
    trap 'kill $! $xvfb_pid 2>/dev/null' EXIT
    sleep 1
fi
export MONO_IOMAP=all
# /dev/ttyS0 is this machine's console: every run masks it, as the connect code opens each port it finds.
mask_console() { unshare -m sh -c 'mount --bind /dev/null /dev/ttyS0 && exec "$@"' sh "$@"; }
