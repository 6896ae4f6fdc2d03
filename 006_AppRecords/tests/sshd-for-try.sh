#!/bin/sh
# Starts the bank's SFTP server for a manual try (Debian openssh-server, run as root), the same way
# the tests' SshdServer does: sshd on 127.0.0.1 at a free port, own config, RSA host key, test user.
#   sh sshd-for-try.sh            start; prints the tblPersistent3 values that point frmSSHTransmit2 at it
#   sh sshd-for-try.sh stop DIR   stop the server started in DIR and remove its user and folder
set -e
USER_NAME=prxsftptest
if [ "$1" = "stop" ]; then
  kill "$(cat "$2/sshd.pid")" 2>/dev/null || true
  userdel "$USER_NAME" 2>/dev/null || true
  rm -rf "$2"
  exit 0
fi
DIR=$(mktemp -d)
chmod 755 "$DIR"
mkdir -p "$DIR/home" /run/sshd
ssh-keygen -q -t rsa -b 2048 -m PEM -N "" -f "$DIR/hostkey"
ssh-keygen -q -t rsa -b 2048 -m PEM -N key-pass-7 -f "$DIR/userkey"
cp "$DIR/userkey.pub" "$DIR/authorized_keys"
id -u "$USER_NAME" >/dev/null 2>&1 || useradd -M -d "$DIR/home" -s /bin/sh "$USER_NAME"
usermod -d "$DIR/home" "$USER_NAME"
chown "$USER_NAME" "$DIR/home"
echo "$USER_NAME:Bank-Test-55" | chpasswd
PORT=$(python3 -c 'import socket; s=socket.socket(); s.bind(("127.0.0.1",0)); print(s.getsockname()[1])')
cat > "$DIR/sshd_config" <<CONF
Port $PORT
ListenAddress 127.0.0.1
HostKey $DIR/hostkey
PidFile $DIR/sshd.pid
UsePAM no
PasswordAuthentication yes
KbdInteractiveAuthentication no
PubkeyAuthentication yes
AuthorizedKeysFile $DIR/authorized_keys
StrictModes no
HostKeyAlgorithms +ssh-rsa
PubkeyAcceptedAlgorithms +ssh-rsa
Subsystem sftp internal-sftp
AllowUsers $USER_NAME
CONF
/usr/sbin/sshd -f "$DIR/sshd_config" -E "$DIR/sshd.log"
echo "sshd on 127.0.0.1:$PORT, folder $DIR (uploads land in $DIR/home)"
echo "tblPersistent3: fldPers3Text01=127.0.0.1 fldPers3Text02=$USER_NAME fldPers3Text04=Bank-Test-55"
echo "  fldPers3Text05=$DIR/hostkey.pub fldPers3Text06=. fldPers3Long01=0 fldPers3Long02=$PORT"
echo "  (key logon: fldPers3Long01=1 fldPers3Text03=$DIR/userkey fldPers3Text04=key-pass-7)"
echo "stop: sh $0 stop $DIR"
