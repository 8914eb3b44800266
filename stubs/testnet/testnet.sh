#!/usr/bin/env bash
# Stand-in for a network with media players, for Player Search: a test network made of Linux
# network namespaces, apart from this machine's real network. Needs root.
#   testnet.sh up     makes it; testnet.sh down removes it.
# cyrevio-prog is the program's namespace: a bridge at 192.168.77.1/24, and its host name resolves
# to that address there (/etc/netns/cyrevio-prog/hosts). Linked to the bridge by veth pairs:
#   cyrevio-p1  192.168.77.10  MAC 00:e0:4c:77:00:10  (a player's MAC prefix)
#   cyrevio-p2  192.168.77.20  MAC 00:e0:4c:77:00:20  (a player's MAC prefix)
#   cyrevio-pc  192.168.77.30  MAC 02:00:00:00:00:30  (another device)
# Run a command inside a namespace with: ip netns exec cyrevio-prog <command>
set -euo pipefail
PROG=cyrevio-prog
HOSTS=("cyrevio-p1 192.168.77.10 00:e0:4c:77:00:10" "cyrevio-p2 192.168.77.20 00:e0:4c:77:00:20"
       "cyrevio-pc 192.168.77.30 02:00:00:00:00:30")

down() {
  for h in "${HOSTS[@]}"; do set -- $h; ip netns del "$1" 2>/dev/null || true; done
  ip netns del "$PROG" 2>/dev/null || true
  rm -rf "/etc/netns/$PROG"
}

up() {
  down
  ip netns add "$PROG"
  ip -n "$PROG" link set lo up
  ip -n "$PROG" link add br0 type bridge
  ip -n "$PROG" addr add 192.168.77.1/24 dev br0
  ip -n "$PROG" link set br0 up
  mkdir -p "/etc/netns/$PROG"
  printf '127.0.0.1 localhost\n192.168.77.1 %s\n' "$(hostname)" > "/etc/netns/$PROG/hosts"
  local i=0
  for h in "${HOSTS[@]}"; do
    set -- $h
    i=$((i + 1))
    ip netns add "$1"
    ip -n "$1" link set lo up
    ip -n "$1" link add eth0 address "$3" type veth peer name "port$i" netns "$PROG"
    ip -n "$1" addr add "$2/24" dev eth0
    ip -n "$1" link set eth0 up
    ip -n "$PROG" link set "port$i" master br0 up
  done
}

case "${1:-}" in
  up) up ;;
  down) down ;;
  *) echo "usage: $0 up|down" >&2; exit 2 ;;
esac
