#!/usr/bin/env bash
# Builds both parts and their tests, then runs every test under Mono in Xvfb. ProxyEasy's tests
# need its stand-ins (stubs/pe_start.sh), which are started first and stopped at the end.
set -eu
cd "$(dirname "$0")"
dotnet build TorveVoProxyEasy.slnx -nologo -v q
export MONO_IOMAP=all
export PE_STUB_RUN="${PE_STUB_RUN:-$(mktemp -d)}"
trap 'stubs/pe_stop.sh' EXIT
stubs/pe_start.sh
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
status=0
for dll in 001_ProxyEasy/tests/bin/Debug/net48/ProxyEasy.Tests.dll 002_TorveVo/tests/bin/Debug/net48/TorveVo.Tests.dll; do
    xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" "$dll" -parallel none || status=1
done
exit $status
