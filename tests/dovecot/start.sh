#!/bin/sh
# Starts a Dovecot in the folder $1 with the user user1 (password secret1) and its mailbox
# "INBOX/", and user2 (password se"cr\et2); stop it with: kill $(cat $1/run/master.pid)
set -e
D=$(cd "$1" && pwd)
openssl req -x509 -newkey rsa:2048 -nodes -keyout "$D/key.pem" -out "$D/cert.pem" -days 30 -subj /CN=localhost 2>/dev/null
echo "user1:{PLAIN}secret1" > "$D/users"
printf '%s\n' 'user2:{PLAIN}se"cr\et2' >> "$D/users" # a password that LOGIN must quote with escapes
mkdir -p "$D/run" "$D/mail" && chown mail:mail "$D/mail" && chmod 755 "$D" "$D/run"
sed "s#@D@#$D#g" "$(dirname "$0")/dovecot.conf.in" > "$D/dovecot.conf"
dovecot -c "$D/dovecot.conf"
doveadm -c "$D/dovecot.conf" mailbox create -u user1 "INBOX/"
