#!/bin/bash
# Start script for the three programs with the collector stand-in (stubs/Kolektor) on a virtual
# COM port, and for the tests. It builds what is missing, the ioctl shim (stubs/ioctl_pty.c) among
# them, and runs mono with MONO_IOMAP=all and the shim in LD_PRELOAD.
#   stubs/start.sh PROGRAM [PORT [DOCUMENTS [LABELS]]]   PROGRAM: CPT8x00Konfig, CPT8x00WyslijOdbierz or CPT8xPRO
#   stubs/start.sh test                                  builds everything and runs the tests
# socat links a pty as COM<PORT> (default 7) in the programs' folder, with the stand-in on its other
# side holding the documents of DOCUMENTS (lines DOK|type|name|number and POZ|code|quantity) and
# printing labels into LABELS; it is started once and stays for later starts.
set -e
stubs=$(cd "$(dirname "$0")" && pwd)
root=$(dirname "$stubs")
bin=$root/bin
mkdir -p "$bin/Inwent"
[ -f "$bin/ioctl_pty.so" ] || gcc -shared -fPIC -o "$bin/ioctl_pty.so" "$stubs/ioctl_pty.c" -ldl
export MONO_IOMAP=all LD_PRELOAD=$bin/ioctl_pty.so
if [ "$1" = test ]; then
    exec dotnet test "$root/CPT8x00.sln" "${@:2}"
fi
[ -f "$bin/$1.exe" ] && [ -f "$bin/Kolektor.exe" ] || dotnet build "$root/CPT8x00.sln"
port=${2:-7}
documents=$(realpath -m "${3:-$bin/dokumenty.txt}")
labels=$(realpath -m "${4:-$bin/etykiety.txt}")
cd "$bin"
if ! pgrep -f "link=COM$port " >/dev/null; then
    socat pty,raw,echo=0,link=COM$port "SYSTEM:exec mono Kolektor.exe '\"$documents\"' '\"$labels\"'" &
    while [ ! -e "COM$port" ]; do sleep 0.1; done
fi
exec mono "$1.exe"
