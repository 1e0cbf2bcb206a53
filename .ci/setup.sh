# Installs and starts what the build, the tests and the example need: Mono with WinForms, a
# virtual display, MariaDB with the schema (for SQL Server) and CUPS with a PDF queue (for the
# printer). Sourced by tests/run.sh and example/run.sh, so DISPLAY stays set for them.
PACKAGES="mono-devel libmono-system-windows-forms4.0-cil xvfb xauth x11-utils mariadb-server cups printer-driver-cups-pdf fonts-wqy-zenhei poppler-utils imagemagick xdotool"
if ! dpkg -s $PACKAGES >/dev/null 2>&1; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $PACKAGES >/dev/null
fi

# A display that does not answer (unset, or a lock and socket left by a stopped Xvfb) gets a new Xvfb :99.
if ! xdpyinfo >/dev/null 2>&1; then
    export DISPLAY=:99
    if ! xdpyinfo >/dev/null 2>&1; then
        rm -f /tmp/.X99-lock /tmp/.X11-unix/X99
        # From / and without resets, so that a deleted checkout or a client leaving does not break it.
        (cd / && Xvfb :99 -screen 0 1280x1024x24 -noreset >/tmp/xvfb-99.log 2>&1 &)
        for i in $(seq 1 40); do xdpyinfo >/dev/null 2>&1 && break; sleep 0.5; done
        xdpyinfo >/dev/null 2>&1 || { echo "setup: Xvfb did not start"; cat /tmp/xvfb-99.log; false; }
    fi
fi

bash "$(dirname "${BASH_SOURCE[0]}")/db-setup.sh"

if ! lpstat -r 2>/dev/null | grep -q "is running"; then
    cupsd
    for i in $(seq 1 20); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.5; done
fi
if ! lpstat -p PDF >/dev/null 2>&1; then
    lpadmin -p PDF -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd -E
    lpadmin -d PDF
fi
true
