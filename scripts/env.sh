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
# Whether an X server answers on display :$1 (a killed server leaves its socket and lock behind).
display_up() {
    python3 -c "import socket; socket.socket(socket.AF_UNIX).connect('/tmp/.X11-unix/X$1')" 2>/dev/null
}
if [ -z "${DISPLAY:-}" ] || ! display_up "$(echo "${DISPLAY#*:}" | cut -d. -f1)"; then
    export DISPLAY=:99
    if ! display_up 99; then
        rm -f /tmp/.X11-unix/X99 /tmp/.X99-lock
        Xvfb :99 -screen 0 1920x1600x24 >"$run/xvfb.log" 2>&1 &
        for _ in $(seq 1 50); do display_up 99 && break; sleep 0.2; done
    fi
fi

# Whether something listens on 127.0.0.1:$1.
listening() {
    python3 -c "import socket; socket.create_connection(('127.0.0.1', $1), 0.2)" 2>/dev/null
}

# Waits until something listens on 127.0.0.1:$1.
wait_port() {
    for _ in $(seq 1 50); do
        listening "$1" && return 0
        sleep 0.2
    done
    echo "nothing listens on port $1" >&2
    return 1
}

# The product-label REST service stand-in: both host names lead to it, over HTTPS with a
# self-signed certificate that Mono is told to trust.
mkdir -p "$run/api"
if ! [ -e "$run/api/cert.pem" ]; then
    # Mono finds a trusted certificate by its subject: each one made here gets a subject of its own.
    openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=my.veltanix.net/O=Veltanix stand-in $(date +%s%N)" \
        -addext "subjectAltName=DNS:my.veltanix.net,DNS:my.veltanix.example" \
        -keyout "$run/api/key.pem" -out "$run/api/cert.pem" 2>/dev/null
    cert-sync --quiet --user "$run/api/cert.pem" >/dev/null
fi
grep -q "my.veltanix.example" /etc/hosts || echo "127.0.0.1 my.veltanix.net my.veltanix.example" >> /etc/hosts
if ! listening 443; then
    python3 "$here/stubs/veltanix_api/server.py" --cert "$run/api/cert.pem" --key "$run/api/key.pem" \
        >"$run/api/server.log" 2>&1 &
    wait_port 443
fi

# The SQL Server stand-in on 127.0.0.1:${TDS_PORT:-1433}, one SQLite file per database, each
# created with the VeltanixData schema.
tds_dir="${TDS_DIR:-$run/tds}"
mkdir -p "$tds_dir"
if ! listening "${TDS_PORT:-1433}"; then
    python3 "$here/stubs/tds_server/server.py" --port "${TDS_PORT:-1433}" --dir "$tds_dir" \
        --schema "$here/001_AlviLin/src/VeltanixData.sql" \
        $(for db in ${TDS_DATABASES:-VeltanixDBU}; do echo --database "$db"; done) >"$tds_dir/server.log" 2>&1 &
    wait_port "${TDS_PORT:-1433}"
fi

# The SMTP server: Python 3.11's own smtpd DebuggingServer, which prints every mail it receives.
smtp_log="${SMTP_LOG:-$run/smtp.log}"
if ! listening "${SMTP_PORT:-2525}"; then
    python3 -u -W ignore -m smtpd -n -c DebuggingServer "127.0.0.1:${SMTP_PORT:-2525}" >>"$smtp_log" 2>&1 &
    wait_port "${SMTP_PORT:-2525}"
fi

# The accounts the wizard's account check accepts (stubs/AccountManagement): one user:password a line.
export ACCOUNTS_FILE="${ACCOUNTS_FILE:-$run/accounts.txt}"

# The service manager stand-in (stubs/ServiceManager) keeps installed services here, and its sc.exe
# (stubs/sc) is on the PATH.
export SERVICES_DIR="${SERVICES_DIR:-$run/services}"
export PATH="$here/stubs/sc:$PATH"
