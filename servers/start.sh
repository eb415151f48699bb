#!/usr/bin/env bash
# Starts the local servers that stand in for the program's hosts, all on 127.0.0.1:
# PostgreSQL 15 (5432), vsftpd (21 plain + AUTH TLS, 990 implicit TLS), postfix (25, 587, 465)
# with dovecot SASL, dovecot POP3 (110, 995), chrony NTP (123). Idempotent; no systemd.
# Everything lives in $SRV_RUN (default /var/tmp/srv-run). Account: tuser / tpass123.
set -e
RUN=${SRV_RUN:-/var/tmp/srv-run}
here=$(cd "$(dirname "$0")" && pwd)
PG=/usr/lib/postgresql/15/bin
mkdir -p $RUN/home $RUN/ftproot $RUN/vsftpd/empty $RUN/pids $RUN/dovecot $RUN/tls $RUN/postfix/etc $RUN/chrony $RUN/pg
chmod 755 $RUN
id tuser >/dev/null 2>&1 || useradd -m -d $RUN/home/tuser -s /bin/bash tuser
[ "$(getent passwd tuser | cut -d: -f6)" = $RUN/home/tuser ] || usermod -d $RUN/home/tuser tuser
mkdir -p $RUN/home/tuser/Maildir/{new,cur,tmp}; chown -R tuser:tuser $RUN/home/tuser $RUN/ftproot
echo 'tuser:tpass123' | chpasswd
printf 'tuser:{PLAIN}tpass123\n' > $RUN/dovecot/users

if [ ! -s $RUN/tls/localhost.crt ]; then (
  cd $RUN/tls
  openssl req -x509 -newkey rsa:2048 -nodes -sha256 -days 3650 -keyout ca.key -out ca.crt -subj "/CN=srv-test-ca" \
    -addext "basicConstraints=critical,CA:TRUE" -addext "keyUsage=critical,keyCertSign,cRLSign" 2>/dev/null
  openssl req -newkey rsa:2048 -nodes -sha256 -keyout localhost.key -out localhost.csr -subj "/CN=localhost" 2>/dev/null
  printf 'basicConstraints=CA:FALSE\nkeyUsage=critical,digitalSignature,keyEncipherment\nextendedKeyUsage=serverAuth\nsubjectAltName=DNS:localhost,IP:127.0.0.1\n' > leaf.ext
  openssl x509 -req -in localhost.csr -CA ca.crt -CAkey ca.key -CAcreateserial -sha256 -days 3650 -extfile leaf.ext -out localhost.crt 2>/dev/null
  chmod 600 ca.key localhost.key
  cp ca.crt /usr/local/share/ca-certificates/srv-test-ca.crt
  update-ca-certificates >/dev/null
  cert-sync /etc/ssl/certs/ca-certificates.crt >/dev/null
) fi

cat > $RUN/postfix/etc/main.cf <<EOF
compatibility_level = 3.6
queue_directory = $RUN/postfix/spool
data_directory = $RUN/postfix/data
maillog_file_prefixes = $RUN
maillog_file = $RUN/postfix/maillog
myhostname = localhost
mydestination = localhost
inet_interfaces = 127.0.0.1
inet_protocols = ipv4
alias_maps =
home_mailbox = Maildir/
recipient_delimiter = +
smtpd_tls_cert_file = $RUN/tls/localhost.crt
smtpd_tls_key_file = $RUN/tls/localhost.key
smtpd_tls_security_level = may
smtpd_sasl_auth_enable = yes
smtpd_sasl_type = dovecot
smtpd_sasl_path = $RUN/dovecot/run/auth-postfix
EOF
cat > $RUN/postfix/etc/master.cf <<'EOF'
smtp      inet  n       -       n       -       -       smtpd
submission inet n       -       n       -       -       smtpd
smtps     inet  n       -       n       -       -       smtpd -o smtpd_tls_wrappermode=yes
pickup    unix  n       -       n       60      1       pickup
cleanup   unix  n       -       n       -       0       cleanup
qmgr      unix  n       -       n       300     1       qmgr
tlsmgr    unix  -       -       n       1000?   1       tlsmgr
rewrite   unix  -       -       n       -       -       trivial-rewrite
bounce    unix  -       -       n       -       0       bounce
defer     unix  -       -       n       -       0       bounce
trace     unix  -       -       n       -       0       bounce
verify    unix  -       -       n       -       1       verify
flush     unix  n       -       n       1000?   0       flush
proxymap  unix  -       -       n       -       -       proxymap
smtp      unix  -       -       n       -       -       smtp
relay     unix  -       -       n       -       -       smtp
showq     unix  n       -       n       -       -       showq
error     unix  -       -       n       -       -       error
retry     unix  -       -       n       -       -       error
discard   unix  -       -       n       -       -       discard
local     unix  -       n       n       -       -       local
anvil     unix  -       -       n       -       1       anvil
scache    unix  -       -       n       -       1       scache
postlog   unix-dgram n  -       n       -       1       postlogd
EOF
cat > $RUN/dovecot/dovecot.conf <<EOF
base_dir = $RUN/dovecot/run
state_dir = $RUN/dovecot/state
log_path = $RUN/dovecot/dovecot.log
protocols = pop3
listen = 127.0.0.1
ssl_cert = <$RUN/tls/localhost.crt
ssl_key = <$RUN/tls/localhost.key
disable_plaintext_auth = no
auth_mechanisms = plain login cram-md5 apop
passdb {
  driver = passwd-file
  args = scheme=PLAIN $RUN/dovecot/users
}
userdb {
  driver = passwd
}
mail_location = maildir:~/Maildir
service pop3-login {
  inet_listener pop3 {
    port = 110
  }
  inet_listener pop3s {
    port = 995
    ssl = yes
  }
}
service auth {
  unix_listener auth-postfix {
    mode = 0666
  }
}
auth_failure_delay = 0
service anvil {
  unix_listener anvil-auth-penalty {
    mode = 0
  }
}
EOF
ftpconf() { cat <<EOF
listen=YES
listen_address=127.0.0.1
listen_port=$1
anonymous_enable=NO
local_enable=YES
write_enable=YES
local_umask=022
local_root=$RUN/ftproot
secure_chroot_dir=$RUN/vsftpd/empty
pam_service_name=vsftpd
pasv_min_port=$2
pasv_max_port=$3
xferlog_enable=YES
log_ftp_protocol=YES
vsftpd_log_file=$RUN/vsftpd/$4.log
ssl_enable=YES
rsa_cert_file=$RUN/tls/localhost.crt
rsa_private_key_file=$RUN/tls/localhost.key
force_local_logins_ssl=NO
force_local_data_ssl=NO
require_ssl_reuse=NO
strict_ssl_read_eof=NO
ssl_ciphers=DEFAULT:@SECLEVEL=0
ascii_upload_enable=YES
EOF
}
ftpconf 21 40000 40099 vsftpd > $RUN/vsftpd/vsftpd.conf
{ ftpconf 990 40100 40199 vsftpd-990; echo implicit_ssl=YES; } > $RUN/vsftpd/vsftpd-990.conf
cat > $RUN/chrony/chrony.conf <<EOF
local stratum 8
allow 127.0.0.1
bindaddress 127.0.0.1
cmdport 0
pidfile $RUN/chrony/chronyd.pid
EOF

# A pid file left from before a restart may name another process now: the name must match too.
alive() { [ -s $RUN/pids/$1.pid ] && [ "$(ps -o comm= -p "$(cat $RUN/pids/$1.pid)")" = $2 ]; }
wait_tcp() { for i in $(seq 100); do (exec 3<>/dev/tcp/127.0.0.1/$1) 2>/dev/null && return 0; sleep 0.05; done; echo "port $1 not up" >&2; return 1; }
if ! alive dovecot dovecot; then
  rm -rf $RUN/dovecot/run
  /usr/sbin/dovecot -c $RUN/dovecot/dovecot.conf
  cp $RUN/dovecot/run/master.pid $RUN/pids/dovecot.pid
fi
if ! alive postfix master; then
  mkdir -p $RUN/postfix/spool $RUN/postfix/data; chown postfix $RUN/postfix/data
  /usr/sbin/postfix -c $RUN/postfix/etc start >/dev/null 2>&1 ||
    { script -qec "postfix -c $RUN/postfix/etc check" /dev/null >&2; exit 1; }
  tr -d ' ' < $RUN/postfix/spool/pid/master.pid > $RUN/pids/postfix.pid
fi
for c in vsftpd vsftpd-990; do
  alive $c vsftpd && continue
  /usr/sbin/vsftpd $RUN/vsftpd/$c.conf 0<>$RUN/vsftpd/$c.err >/dev/null 2>&1 &
  echo $! > $RUN/pids/$c.pid
done
if ! alive chronyd chronyd; then
  rm -f $RUN/chrony/chronyd.pid
  /usr/sbin/chronyd -x -d -f $RUN/chrony/chrony.conf >$RUN/chrony/chronyd.log 2>&1 &
  echo $! > $RUN/pids/chronyd.pid
fi
for p in 25 465 587 110 995 21 990; do wait_tcp $p; done
for i in $(seq 100); do ss -Hlun 'sport = :123' | grep -q . && break; sleep 0.05; done

# PostgreSQL: the program's database tdb (role tuser / tpass123), made anew from 001_autoFtpClient/db/schema.sql
# when that file changes
chown postgres:postgres $RUN/pg
if [ ! -s $RUN/pg/data/PG_VERSION ]; then
  runuser -u postgres -- $PG/initdb -D $RUN/pg/data --locale=C.UTF-8 -E UTF8 -U postgres --auth-local=trust --auth-host=scram-sha-256 >/dev/null
fi
if ! runuser -u postgres -- $PG/pg_ctl -D $RUN/pg/data status >/dev/null 2>&1; then
  runuser -u postgres -- $PG/pg_ctl -D $RUN/pg/data -l $RUN/pg/postgres.log -w -o "-c listen_addresses=127.0.0.1 -k $RUN/pg" start >/dev/null
fi
psql() { runuser -u postgres -- $PG/psql -h $RUN/pg -U postgres -v ON_ERROR_STOP=1 -qtA "$@"; }
[ "$(psql -d postgres -c "SELECT 1 FROM pg_roles WHERE rolname='tuser'")" = 1 ] || psql -d postgres -c "CREATE ROLE tuser LOGIN PASSWORD 'tpass123'"
schema=$here/../001_autoFtpClient/db/schema.sql
sum=$(cat $schema 2>/dev/null | md5sum)
if [ "$(psql -d postgres -c "SELECT 1 FROM pg_database WHERE datname='tdb'")" != 1 ] || [ "$sum" != "$(cat $RUN/pg/schema.md5 2>/dev/null)" ]; then
  psql -d postgres -c "DROP DATABASE IF EXISTS tdb WITH (FORCE)" -c "CREATE DATABASE tdb OWNER tuser"
  [ ! -f $schema ] || runuser -u postgres -- $PG/psql -h $RUN/pg -U tuser -d tdb -v ON_ERROR_STOP=1 -q -f $schema
  echo "$sum" > $RUN/pg/schema.md5
fi
echo "servers up in $RUN"
