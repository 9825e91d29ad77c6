#!/bin/sh
# Starts the app against the stand-in instrument: the instrument of the family given (default 2k)
# on run/COM3, then the app in run/, which holds FWUI.xml, the panel and the command files.
set -e
cd "$(dirname "$0")"
mkdir -p run
cp -r 002_FVC3/src/bin/Debug/net48/* run/
sh stubs/scope.sh "${1:-2k}" run >/dev/null
trap 'sh stubs/scope.sh stop run' EXIT
[ -n "$DISPLAY" ] || x="xvfb-run -a"
(cd run && MONO_CONFIG=$PWD/mono.config $x mono App.exe)
