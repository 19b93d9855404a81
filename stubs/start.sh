#!/bin/bash
# Starts the stand-in universe (stubs/Universe: the Active Worlds universe/world server on port 6670
# and the web services on port 80) in the background under mono, after pointing the service host
# names at this machine. Usage: stubs/start.sh [start|stop]
# Log: $UNIVERSE_LOG (default /tmp/universe.log); pid file: $UNIVERSE_PID (default /tmp/universe.pid).
here=$(cd "$(dirname "$0")" && pwd)
exe=$here/Universe/bin/Debug/net48/Universe.exe
log=${UNIVERSE_LOG:-/tmp/universe.log}
pidfile=${UNIVERSE_PID:-/tmp/universe.pid}
hosts="auth.activeworlds.com api.ipstack.com bot-host.example files.example geolite.maxmind.com"

running() { [ -f "$pidfile" ] && kill -0 "$(cat "$pidfile")" 2>/dev/null; }
answers() { (exec 3<>/dev/tcp/127.0.0.1/6670) 2>/dev/null; }

case "${1:-start}" in
stop)
    if running; then kill "$(cat "$pidfile")"; echo "universe stopped"; else echo "universe not running"; fi
    rm -f "$pidfile"; exit 0 ;;
start) ;;
*) echo "usage: $0 [start|stop]" >&2; exit 2 ;;
esac

for h in $hosts; do
    grep -Eq "^[[:space:]]*127\.0\.0\.1[[:space:]].*[[:space:]]$h([[:space:]]|$)" /etc/hosts || echo "127.0.0.1 $h" >> /etc/hosts
done

if running; then echo "universe already running (pid $(cat "$pidfile"))"; exit 0; fi
if [ ! -f "$exe" ]; then
    dotnet build "$here/Universe/Universe.vbproj" -nologo -v q || exit 1
fi
cd "$(dirname "$exe")" || exit 1
nohup mono "$exe" >>"$log" 2>&1 &
echo $! >"$pidfile"
for _ in $(seq 1 100); do
    if answers; then echo "universe running (pid $(cat "$pidfile")), log $log"; exit 0; fi
    running || break
    sleep 0.2
done
echo "universe did not start; see $log" >&2
exit 1
