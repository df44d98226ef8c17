#!/bin/bash
# Makes (once) the 32-bit Debian root that the programs and tests run in, and runs a command in it.
# Usage: scripts/root.sh [command...]   (no command: only make sure the root exists)
# The root lives outside the checkout ($LUCAM_ROOT, default /var/tmp/lucam-root) and is reused.
set -e
ROOT=${LUCAM_ROOT:-/var/tmp/lucam-root}
TOP=$(cd "$(dirname "$0")/.." && pwd)
case $(uname -m) in
  x86_64|i?86) ARCH=i386 ;;
  aarch64|arm*) ARCH=armhf ;;
  *) echo "no 32-bit Debian architecture for $(uname -m)" >&2; exit 1 ;;
esac
PACKAGES=mono-runtime,libmono-system-windows-forms4.0-cil,libgdiplus,gcc,libc6-dev,libmono-system-xml-linq4.0-cil,mono-devel

if [ -e "$ROOT/.ready" ] && [ "$(cat "$ROOT/.ready")" != "$PACKAGES" ]; then
  mount -t proc proc "$ROOT/proc"
  chroot "$ROOT" sh -c "dpkg --configure -a; apt-get install -y -q --no-install-recommends $(echo $PACKAGES | tr , ' ')" &&
    echo "$PACKAGES" > "$ROOT/.ready"
  umount "$ROOT/proc"
fi
if [ ! -e "$ROOT/.ready" ]; then
  command -v debootstrap >/dev/null || { apt-get update -q && apt-get install -y -q debootstrap; }
  # The mirror and suite are read from this machine's own apt sources.
  MIRROR=$(grep -hs '^URIs:' /etc/apt/sources.list.d/*.sources | grep -v security | head -1 | awk '{print $2}')
  SUITE=$(grep -hs '^Suites:' /etc/apt/sources.list.d/*.sources | head -1 | awk '{print $2}')
  [ -n "$MIRROR" ] || MIRROR=$(grep -hs '^deb ' /etc/apt/sources.list | grep -v security | head -1 | awk '{print $2}')
  [ -n "$SUITE" ] || SUITE=$(grep -hs '^deb ' /etc/apt/sources.list | grep -v security | head -1 | awk '{print $3}')
  rm -rf "$ROOT"
  debootstrap --arch=$ARCH --variant=minbase --include=$PACKAGES "$SUITE" "$ROOT" "$MIRROR"
  # Visual Basic's run-time for Mono comes from this machine's Mono gac.
  mkdir -p "$ROOT/usr/lib/mono/gac"
  cp -r /usr/lib/mono/gac/Microsoft.VisualBasic "$ROOT/usr/lib/mono/gac/"
  echo "$PACKAGES" > "$ROOT/.ready"
fi
[ $# -gt 0 ] || exit 0

MOUNTS=()
cleanup() {
  for ((i=${#MOUNTS[@]}-1; i>=0; i--)); do umount -l "${MOUNTS[$i]}" 2>/dev/null || true; done
  [ -n "$XVFB_PID" ] && kill $XVFB_PID 2>/dev/null || true
}
trap cleanup EXIT
trap "exit 143" TERM INT
bind() { mkdir -p "$ROOT$2"; mount $1 "$ROOT$2"; MOUNTS+=("$ROOT$2"); }
mountpoint -q "$ROOT/proc" || { mkdir -p "$ROOT/proc"; mount -t proc proc "$ROOT/proc"; MOUNTS+=("$ROOT/proc"); }
mountpoint -q "$ROOT$TOP" || bind "--bind $TOP" "$TOP"
if [ -z "$DISPLAY" ] && [ -z "$NO_X" ]; then
  command -v Xvfb >/dev/null || { apt-get update -q && apt-get install -y -q xvfb; }
  N=99; while [ -e /tmp/.X11-unix/X$N ] || [ -e /tmp/.X$N-lock ]; do N=$((N+1)); done
  Xvfb :$N -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 & XVFB_PID=$!
  export DISPLAY=:$N
  for i in $(seq 50); do [ -e /tmp/.X11-unix/X$N ] && break; sleep 0.1; done
  echo "Xvfb started on display $DISPLAY (look at it with: DISPLAY=$DISPLAY import -window root shot.png)"
fi
mkdir -p /tmp/.X11-unix
mountpoint -q "$ROOT/tmp/.X11-unix" || bind "--bind /tmp/.X11-unix" /tmp/.X11-unix
chroot "$ROOT" /usr/bin/env -i PATH=/usr/bin:/bin HOME=/root DISPLAY=$DISPLAY \
  LUCAM_CAMERAS=${LUCAM_CAMERAS-2} MONO_IOMAP=all /bin/sh -c "cd '$PWD' && exec \"\$@\"" sh "$@"
