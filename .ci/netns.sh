#!/usr/bin/env bash
# Sets up the network namespace "extractor" in which the extractor's jobs and tests reach their
# local servers: only loopback, a hosts file that maps the search engines' host names and the
# stand-in's page host www.pages.example to 127.0.0.1 (stubs/SearchEngine answers there), MariaDB,
# dnsmasq and dovecot on its loopback.
# Run as root: bash .ci/netns.sh; then run inside it: ip netns exec extractor COMMAND
set -euo pipefail
NS=extractor
mkdir -p /etc/netns/$NS
cat > /etc/netns/$NS/hosts <<HOSTS
127.0.0.1 localhost
127.0.0.1 www.google.com www.dogpile.com www.ask.com www.bing.com search.yahoo.com www.pages.example
127.0.0.1 pop1.mail.com
HOSTS
ip netns list | grep -qw "^$NS" || ip netns add $NS
ip netns exec $NS ip link set lo up

# MariaDB for the database tab's MySQL job, on the namespace's loopback, with user extractor (a
# server that the package's install started outside the namespace is moved into it).
if ! ip netns exec $NS mysqladmin --protocol=tcp -h 127.0.0.1 ping >/dev/null 2>&1; then
  service mariadb stop >/dev/null 2>&1 || true
  ip netns exec $NS service mariadb start >/dev/null
fi
mysql -e "CREATE USER IF NOT EXISTS 'extractor'@'localhost' IDENTIFIED BY 'extractor';
  GRANT ALL PRIVILEGES ON *.* TO 'extractor'@'localhost';"

# dnsmasq: the MX records the verify job looks up, as the namespace's only name server. mx-one.test
# and mx-two.test have MX records, nomx.test has an address but no MX, other *.test names don't exist.
# DnsClient takes the name servers of interfaces that are up, and lo never counts as up: a veth
# pair with no address stands for the machine's network card.
echo "nameserver 127.0.0.1" > /etc/netns/$NS/resolv.conf
ip netns exec $NS ip link show veth0 >/dev/null 2>&1 || ip netns exec $NS ip link add veth0 type veth peer name veth1
ip netns exec $NS ip link set veth0 up
ip netns exec $NS ip link set veth1 up
D=/tmp/extractor-netns
mkdir -p $D
# Ends the server of an earlier run by its pid file, if that process is still the named server.
stop() {
  local p
  p=$(cat "$1" 2>/dev/null) || return 0
  if [ "$(cat /proc/$p/comm 2>/dev/null)" = "$2" ]; then
    kill "$p"
    while [ -e /proc/$p ]; do sleep 0.2; done
  fi
  rm -f "$1"
}
stop $D/dnsmasq.pid dnsmasq
ip netns exec $NS dnsmasq --pid-file=$D/dnsmasq.pid --user=root --listen-address=127.0.0.1 --bind-interfaces \
  --no-resolv --no-hosts --local=/test/ --address=/nomx.test/127.0.0.1 \
  --mx-host=mx-one.test,mail.mx-one.test,10 --mx-host=mx-one.test,backup.mx-one.test,20 \
  --mx-host=mx-two.test,mx.mx-two.test,5
# dovecot: POP3 on port 110 of the namespace's loopback (pop1.mail.com, the POP3 tab's plain preset),
# no SSL; users "several" (12 messages from sender1@pop.test ..) and "many" (60 from many1@pop.test ..,
# past the free limit, each with a 300 KB body so that a run lasts long enough to be stopped),
# password "secret".
cat > $D/dovecot.conf <<CONF
base_dir = $D/dovecot
state_dir = $D/dovecot
log_path = $D/dovecot.log
protocols = pop3
listen = 127.0.0.1
ssl = no
disable_plaintext_auth = no
pop3_uidl_format = %08Xu%08Xv
mail_location = maildir:~/Maildir
passdb {
  driver = passwd-file
  args = $D/pop3-users
}
userdb {
  driver = static
  args = uid=nobody gid=nogroup home=$D/mail/%u
}
CONF
printf 'several:{PLAIN}secret\nmany:{PLAIN}secret\n' > $D/pop3-users
rm -rf $D/mail
for spec in several:12:sender many:60:many; do
  IFS=: read -r user n from <<<"$spec"
  mkdir -p $D/mail/$user/Maildir/{new,cur,tmp}
  for i in $(seq 1 $n); do
    printf 'From: Sender %d <%s%d@pop.test>\r\nTo: %s@pop.test\r\nSubject: message %d\r\nMessage-ID: <%d.%s@pop.test>\r\nDate: Mon, 14 Dec 2026 12:00:00 +0000\r\n\r\nHello %d\r\n' \
      $i $from $i $user $i $i $user $i > $D/mail/$user/Maildir/new/$(printf %03d $i).$user
    if [ $user = many ]; then head -c 225000 /dev/zero | base64 >> $D/mail/$user/Maildir/new/$(printf %03d $i).$user; fi
  done
done
chown -R nobody:nogroup $D/mail
stop $D/dovecot/master.pid dovecot
ip netns exec $NS dovecot -c $D/dovecot.conf
