#!/usr/bin/env bash
# Stops the site that start.sh started in $SITE (default .site).
cd "$(dirname "$0")"
RUN=$(realpath -m "${SITE:-.site}")/run
[ -f "$RUN/nginx.pid" ] && nginx -p "$RUN" -c "$RUN/nginx.conf" -e "$RUN/error.log" -s quit
[ -f "$RUN/mono.pid" ] && kill -- -"$(cat "$RUN/mono.pid")" 2>/dev/null
rm -f "$RUN/mono.pid"
exit 0
