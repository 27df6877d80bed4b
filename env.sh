# Gemeinsame Umgebung für build.sh, start.sh und die Tests.
export APLAN_RUN=${APLAN_RUN:-$PWD/.run}
export MONO_IOMAP=all
export MONO_HELP_VIEWER=$PWD/stubs/helpviewer.sh
export APLAN_LANG=de_DE.UTF-8
mkdir -p "$APLAN_RUN"
