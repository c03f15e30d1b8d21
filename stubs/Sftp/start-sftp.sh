#!/bin/bash
# Stand-in for the SFTP server that StoreFile uploads to (sftp:// targets): Debian's OpenSSH sshd with the
# internal SFTP subsystem on 127.0.0.1, one user with a password, nothing else (no shell, no forwarding).
# Needs root and the Debian package openssh-server. Usage: start-sftp.sh [port] [user] [password]
# Prints the folder that is / for the SFTP user; uploads go to /upload in it.
set -e
PORT=${1:-2222}
USER_NAME=${2:-galderelsftp}
PASSWORD=${3:-galderel}
# Every part of DIR must be root-owned and writable by root only (sshd chroot rule), so not under /tmp.
DIR=${SFTP_STANDIN_DIR:-/srv/sftp-standin}
mkdir -p "$DIR" /run/sshd
id "$USER_NAME" >/dev/null 2>&1 || useradd -m -d "$DIR/home" -s /usr/sbin/nologin "$USER_NAME"
echo "$USER_NAME:$PASSWORD" | chpasswd
# The user is locked into its home (chroot), so /upload on the server is $DIR/home/upload.
chown root:root "$DIR/home" && chmod 755 "$DIR/home"
mkdir -p "$DIR/home/upload" && chown "$USER_NAME" "$DIR/home/upload"
[ -f "$DIR/host_ed25519" ] || ssh-keygen -q -t ed25519 -N '' -f "$DIR/host_ed25519"
[ -f "$DIR/host_rsa" ] || ssh-keygen -q -t rsa -b 2048 -N '' -f "$DIR/host_rsa"
cat > "$DIR/sshd_config" <<CONF
ListenAddress 127.0.0.1
Port $PORT
HostKey $DIR/host_ed25519
HostKey $DIR/host_rsa
PidFile $DIR/sshd.pid
PasswordAuthentication yes
KbdInteractiveAuthentication no
UsePAM yes
PermitRootLogin no
AllowUsers $USER_NAME
AllowTcpForwarding no
X11Forwarding no
Subsystem sftp internal-sftp
ForceCommand internal-sftp
ChrootDirectory %h
CONF
/usr/sbin/sshd -f "$DIR/sshd_config"
echo "$DIR/home"
