#!/usr/bin/env bash
# Stops what start.sh started.
cd "$(dirname "$0")"
run=$PWD/run
[ -f "$run/nginx.pid" ] && nginx -p "$PWD/" -c conf/nginx.conf -s stop 2>/dev/null
for s in mono standin xvfb mysql; do
  [ -f "$run/$s.pid" ] && kill "$(cat "$run/$s.pid")" 2>/dev/null
  rm -f "$run/$s.pid"
done
sleep 1
exit 0
