#!/usr/bin/env bash
# Starts ProxyEasy's stand-ins on loopback, at the addresses that 001_ProxyEasy/src/ProxyEasy.ini
# (the program's settings file) names:
#   configuration/update server   127.0.0.1:18401   pe_update_server.py
#   client-check servers 1, 2, 3  127.0.0.1:18411-3 pe_clientcheck_server.py
#   proxy-list source pages       127.0.0.1:18420   python3 -m http.server (pe_sources/)
#   proxy judge                   127.0.0.1:18430   pe_proxy_judge.py
#   tinyproxy transparent         127.0.0.1:18441   (X-Tinyproxy: client address, Via)
#   tinyproxy anonymous           127.0.0.1:18442   (Via naming the proxy)
#   tinyproxy elite               127.0.0.1:18443   (no Via, nothing added)
# Every stand-in listens on 127.0.0.1; the proxies send their requests from 127.0.0.2, .3 and .4
# (tinyproxy's Bind), so the judge tells the program's address from the proxies'.
# 127.0.0.1:18449 is left unused: the dead proxy. Stop them all with pe_stop.sh.
# Usage: stubs/pe_start.sh [--no-clientcheck]
set -eu
here="$(cd "$(dirname "$0")" && pwd)"
run="${PE_STUB_RUN:-/tmp/pe-stubs}"
mkdir -p "$run"
: > "$run/pids"
start() { "$@" >>"$run/log" 2>&1 & echo $! >> "$run/pids"; }

start python3 "$here/pe_update_server.py" --port 18401
if [ "${1:-}" != "--no-clientcheck" ]; then
    for m in 1 2 3; do
        start python3 "$here/pe_clientcheck_server.py" --mode $m --port 1841$m \
            --download-url "http://127.0.0.1:18420/list1.html" --keyword downloadurl
    done
fi
start python3 -m http.server --bind 127.0.0.1 --directory "$here/pe_sources" 18420
start python3 "$here/pe_proxy_judge.py" --port 18430

n=0
for kind in transparent anonymous elite; do
    n=$((n + 1)); ip="127.0.0.$((n + 1))"; port=$((18440 + n))
    conf="$run/tinyproxy-$kind.conf"
    {
        echo "Listen 127.0.0.1"
        echo "Port $port"
        echo "Bind $ip"
        echo "Timeout 30"
        echo "MaxClients 20"
        echo "Allow 127.0.0.0/8"
        echo "LogLevel Critical"
        echo "LogFile \"$run/tinyproxy-$kind.log\""
        case $kind in
            transparent) echo "XTinyproxy Yes"; echo "ViaProxyName \"$ip\"" ;;
            anonymous) echo "ViaProxyName \"$ip\"" ;;
            elite) echo "DisableViaHeader Yes" ;;
        esac
    } > "$conf"
    start tinyproxy -d -c "$conf"
done

# wait until each listens
for hp in 127.0.0.1:18401 127.0.0.1:18420 127.0.0.1:18430 127.0.0.1:18441 127.0.0.1:18442 127.0.0.1:18443; do
    for _ in $(seq 50); do
        (exec 3<>"/dev/tcp/${hp%:*}/${hp#*:}") 2>/dev/null && break
        sleep 0.1
    done
done
while read -r pid; do
    kill -0 "$pid" 2>/dev/null || { echo "a stand-in did not start (port in use?): see $run/log" >&2; exit 1; }
done < "$run/pids"
echo "ProxyEasy stand-ins started (pids in $run/pids)"
