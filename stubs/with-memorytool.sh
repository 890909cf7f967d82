#!/usr/bin/env bash
# MemoryTool stand-in runner: builds the stand-in (stubs/MemoryToolStub), starts it on a
# pseudo-terminal linked at /dev/ttyUSB0 (MEMORYTOOL_PORT), runs the given command with Mono set up
# for that port, and stops the stand-in when the command ends. Usage: stubs/with-memorytool.sh CMD...
set -u
here=$(cd "$(dirname "$0")" && pwd)
port=${MEMORYTOOL_PORT:-/dev/ttyUSB0}
dotnet build -nologo -v q "$here/MemoryToolStub/MemoryToolStub.vbproj" -o "$here/MemoryToolStub/bin/run" >/dev/null || exit 1

# Mono's SerialPort sets RTS and DTR, which a pseudo-terminal lacks: set_signal becomes isatty,
# which succeeds and does nothing. The rest of Mono's configuration is the machine's own.
work=$(mktemp -d)
sed '/<dllmap dll="MonoPosixHelper"/i\	<dllmap dll="MonoPosixHelper"><dllentry dll="libc.so.6" name="set_signal" target="isatty"/></dllmap>' \
    /etc/mono/config > "$work/config"
export MONO_CONFIG=$work/config

socat PTY,link="$port",raw,echo=0 EXEC:"mono $here/MemoryToolStub/bin/run/MemoryToolStub.exe $port" 2>"$work/stub.log" &
stub=$!
for _ in $(seq 100); do
    grep -q ready "$work/stub.log" 2>/dev/null && break
    sleep 0.1
done
grep -q ready "$work/stub.log" || { echo "MemoryTool stand-in did not start:" >&2; cat "$work/stub.log" >&2; kill $stub; exit 1; }

"$@"
rc=$?
kill $stub 2>/dev/null
wait $stub 2>/dev/null
rm -rf "$work"
exit $rc
