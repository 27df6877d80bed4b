# Gemeinsame Umgebung für build.sh, start.sh und die Tests; installiert die fehlenden Debian-Pakete.
need=""
for p in mono-devel xvfb xauth mariadb-server unixodbc odbc-mariadb libsqliteodbc sqlite3 xdotool; do
    dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need >/dev/null
fi
export APLAN_RUN=${APLAN_RUN:-$PWD/.run}
export MONO_IOMAP=all
export MONO_HELP_VIEWER=$PWD/stubs/helpviewer.sh
export APLAN_LANG=de_DE.UTF-8
mkdir -p "$APLAN_RUN"
