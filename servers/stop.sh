#!/usr/bin/env bash
# Stops what servers/start.sh started, by PID (PostgreSQL through pg_ctl).
RUN=${SRV_RUN:-/var/tmp/srv-run}
pids=()
for f in $RUN/pids/*.pid; do [ -e "$f" ] && { pids+=($(cat "$f")); rm -f "$f"; }; done
[ ${#pids[@]} -gt 0 ] && kill "${pids[@]}" 2>/dev/null
for p in "${pids[@]}"; do
  for i in $(seq 100); do kill -0 "$p" 2>/dev/null || break; sleep 0.05; done
  kill -0 "$p" 2>/dev/null && kill -9 "$p"
done
for i in $(seq 100); do ss -Hltn '( sport = :25 or sport = :465 or sport = :587 or sport = :110 or sport = :995 or sport = :21 or sport = :990 )' | grep -q . || break; sleep 0.05; done
[ -s $RUN/pg/data/PG_VERSION ] && runuser -u postgres -- /usr/lib/postgresql/15/bin/pg_ctl -D $RUN/pg/data -m fast -w stop >/dev/null 2>&1
exit 0
