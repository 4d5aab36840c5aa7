# Stand-in serial line, sourced by ./start and tests/run: socat links a free /dev/ttyUSB<n>
# (exported as LOGGER_PORT) to a pty where the stand-in logger answers, its minute MINUTE_MS
# long. ptyioctl.so (exported as LD_PRELOAD by the caller) lets Mono open a pty. Both stop on exit.
stubs=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
mkdir -p "$stubs/bin" && gcc -shared -fPIC -o "$stubs/bin/ptyioctl.so" "$stubs/ptyioctl.c" -ldl
n=0; while [ -e /dev/ttyUSB$n ]; do n=$((n + 1)); done
export LOGGER_PORT=/dev/ttyUSB$n
line=$stubs/bin/logger-line$n
socat pty,raw,echo=0,link=$LOGGER_PORT pty,raw,echo=0,link=$line & socat_pid=$!
while [ ! -e $LOGGER_PORT ] || [ ! -e $line ]; do sleep 0.1; done
LD_PRELOAD=$stubs/bin/ptyioctl.so mono "$stubs/LoggerStandIn/bin/Debug/net48/LoggerStandIn.exe" $line ${MINUTE_MS:-60000} & logger_pid=$!
trap 'kill $logger_pid $socat_pid 2>/dev/null' EXIT
