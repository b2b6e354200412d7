# Sourced by the start and test commands: installs the Debian packages that are missing, sets the
# environment the programs run in and brings up a virtual screen.
here=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)
run="$here/run"
mkdir -p "$run/eventlog"

need=""
command -v mono >/dev/null || need="$need mono-complete"
command -v mono-service >/dev/null || need="$need mono-4.0-service"
command -v Xvfb >/dev/null || need="$need xvfb"
command -v openssl >/dev/null || need="$need openssl"
if [ -n "$need" ]; then
    apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need >/dev/null
fi

export LANG=sl_SI.UTF-8
export MONO_EVENTLOG_TYPE="local:$run/eventlog"
export MONO_IOMAP=all
if [ -z "${DISPLAY:-}" ]; then
    export DISPLAY=:99
    if ! [ -e /tmp/.X11-unix/X99 ]; then
        Xvfb :99 -screen 0 1920x1600x24 >"$run/xvfb.log" 2>&1 &
        sleep 2
    fi
fi
