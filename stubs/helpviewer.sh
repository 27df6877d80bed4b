#!/bin/sh
# Stand-in for a help viewer (MONO_HELP_VIEWER): Mono's Help.ShowHelp(parent, file[, keyword]) runs it with one argument,
# "FILE" or "FILE::/KEYWORD" (backslashes made "/"); it appends that line to $HELPVIEWER_LOG (default /tmp/helpviewer.log).
printf '%s\n' "$*" >> "${HELPVIEWER_LOG:-/tmp/helpviewer.log}"
