#!/usr/bin/env bash
# Starts a local SFTP server for FuncionesFTP's secure mode: Debian's openssh-server as its own
# sshd on 127.0.0.1:${JV_SFTP_PORT:-2222} (password login), user jaldavan/jaldavan, folder
# /home/jaldavan/subidas.
#   scripts/jaldavan-sftp.sh        start (does nothing if it already runs)
#   scripts/jaldavan-sftp.sh stop   stop it
set -euo pipefail
cd "$(dirname "$0")/.."

PORT=${JV_SFTP_PORT:-2222}
RUN=/var/lib/jaldavan-sftp
PIDF=$RUN/sshd.pid

stop() {
  if [ -s "$PIDF" ] && kill -0 "$(cat "$PIDF")" 2>/dev/null; then kill "$(cat "$PIDF")"; sleep 1; fi
  rm -f "$PIDF"
}
if [ "${1:-}" = stop ]; then stop; exit 0; fi
if [ -s "$PIDF" ] && kill -0 "$(cat "$PIDF")" 2>/dev/null; then echo "SFTP already running (pid $(cat "$PIDF"))"; exit 0; fi

if [ ! -x /usr/sbin/sshd ]; then
  export DEBIAN_FRONTEND=noninteractive
  apt-get update -qq
  apt-get install -y -qq openssh-server >/dev/null
fi

id jaldavan >/dev/null 2>&1 || useradd -m -s /bin/sh jaldavan
echo 'jaldavan:jaldavan' | chpasswd
install -d -o jaldavan -g jaldavan /home/jaldavan/subidas
mkdir -p "$RUN" /run/sshd
[ -f "$RUN/host_ed25519" ] || ssh-keygen -q -t ed25519 -N '' -f "$RUN/host_ed25519"
cat > "$RUN/sshd_config" <<CONF
ListenAddress 127.0.0.1
Port $PORT
HostKey $RUN/host_ed25519
PidFile $PIDF
PasswordAuthentication yes
KbdInteractiveAuthentication no
UsePAM no
AllowUsers jaldavan
Subsystem sftp internal-sftp
CONF
/usr/sbin/sshd -f "$RUN/sshd_config"
for _ in $(seq 1 20); do (exec 3<>/dev/tcp/127.0.0.1/$PORT) 2>/dev/null && break; sleep 0.5; done
echo "SFTP: 127.0.0.1:$PORT jaldavan/jaldavan /home/jaldavan/subidas"
