#!/usr/bin/env bash
# Stops the stand-ins that pe_start.sh started (by the process ids it recorded).
run="${PE_STUB_RUN:-/tmp/pe-stubs}"
[ -f "$run/pids" ] || exit 0
while read -r pid; do kill "$pid" 2>/dev/null || true; done < "$run/pids"
rm -f "$run/pids"
