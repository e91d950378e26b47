#!/usr/bin/env bash
# Stand-in setup, not part of the program: builds ioctl_pty.c (what Mono's SerialPort needs to
# open a pseudo-terminal), then runs the command given with it preloaded, under Xvfb where there
# is no display.   bash stubs/entorno.sh COMMAND...
set -e
stubs=$(cd "$(dirname "$0")" && pwd)
mkdir -p "$stubs/bin"
gcc -shared -fPIC -O2 -o "$stubs/bin/libioctl_pty.so" "$stubs/ioctl_pty.c" -ldl
export LD_PRELOAD="$stubs/bin/libioctl_pty.so"
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1400x500x24" "$@"
fi
exec "$@"
