#!/bin/sh
# Starts the stand-in oscilloscope (stubs/Instrument) on a pseudo-terminal DIR/COM3, or stops it.
#   stubs/scope.sh <1k|1ka|2k|3k2|3k4> [dir]   start; prints the socat PID (also in dir/scope.pid)
#   stubs/scope.sh stop [dir]                  stop
#   stubs/scope.sh config [dir]                only write dir/mono.config
# It also writes dir/mono.config: run the program that opens the port in dir with
# MONO_CONFIG=dir/mono.config, so that Mono's SerialPort can open the pty.
# Builds nothing: the stand-in is expected at stubs/Instrument/bin/Debug/net48/Instrument.exe.
set -e
fam=$1
dir=$(cd "${2:-.}" && pwd)
if [ "$fam" = stop ]; then
    [ -f "$dir/scope.pid" ] && kill "$(cat "$dir/scope.pid")" 2>/dev/null || true
    rm -f "$dir/scope.pid"
    exit 0
fi
sed '/dll="MonoPosixHelper"/i\	<dllmap dll="MonoPosixHelper" os="!windows"><dllentry dll="libc.so.6" name="set_signal" target="sched_yield"/><dllentry dll="libc.so.6" name="get_signals" target="sched_yield"/></dllmap>' \
    /etc/mono/config > "$dir/mono.config"
[ "$fam" = config ] && exit 0
exe=$(cd "$(dirname "$0")" && pwd)/Instrument/bin/Debug/net48/Instrument.exe
[ -f "$exe" ] || { echo "scope.sh: $exe not built" >&2; exit 1; }
cd "$dir"
rm -f COM3 scope.ready
socat PTY,link=COM3,rawer "EXEC:mono $exe $fam" </dev/null >/dev/null 2>scope.log &
pid=$!
i=0
while [ ! -e COM3 ] || [ ! -e scope.ready ]; do
    i=$((i + 1)); [ $i -gt 200 ] && { echo "scope.sh: no COM3" >&2; kill $pid; exit 1; }
    sleep 0.1
done
echo $pid > scope.pid
echo $pid
