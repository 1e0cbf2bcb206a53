# Installs and starts what the build, the tests and the example need: Mono with WinForms, a
# virtual display, MariaDB with the schema (for SQL Server) and CUPS with a PDF queue (for the
# printer). Sourced by tests/run.sh and example/run.sh, so DISPLAY stays set for them.
PACKAGES="mono-devel libmono-system-windows-forms4.0-cil xvfb xauth mariadb-server cups printer-driver-cups-pdf fonts-wqy-zenhei poppler-utils imagemagick xdotool"
if ! dpkg -s $PACKAGES >/dev/null 2>&1; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $PACKAGES >/dev/null
fi

if [ -z "$DISPLAY" ]; then
    export DISPLAY=:99
    if ! xdpyinfo -display :99 >/dev/null 2>&1 && [ ! -e /tmp/.X11-unix/X99 ]; then
        (Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &)
        sleep 2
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
