#!/usr/bin/env bash
# The hosts the suite talks to, as stand-ins on this machine: runs a command in a private network,
# mount and process namespace (its own loopback, /etc/hosts, resolv.conf and process list), with
#   an X display (Xvfb; DISPLAY is set; -noreset, as a client that connects while the server
#     resets after its last client left is never served),
#   a POP3 server (Debian's dovecot-pop3d) on 127.0.0.1:110, users in $HOSTS_RUN/users
#     ("name:{PLAIN}password:65534:65534::$HOSTS_RUN/mail/name::"), mail put in by
#     $HOSTS_RUN/deliver <user> < message,
#   an SMTP server (stubs/smtp.py over Debian's aiosmtpd) on 127.0.0.1:$SMTP_PORT (2525), keeping
#     what it gets in $HOSTS_RUN/smtp,
#   a DNS server (Debian's dnsmasq) on 127.0.0.53, the system resolver here,
#   the vendor's web site (stubs/web over http on 127.0.0.1:80),
#   the activation server (stubs/activation.py, refuses always) on 127.0.0.1:4000, 443, 21, 119.
# The vendor's host names resolve to 127.0.0.1. Mono keeps its registry and event log (one file
# per entry) under $HOSTS_RUN, HKEY_CURRENT_USER in its home ($HOME is $HOSTS_RUN/home).
# Usage: stubs/hosts.sh <command> [arguments]
# The service control manager's table (stubs/System.ServiceProcess) is $SERVICE_TABLE, else
# $HOSTS_RUN/services listing the engine (PELRINEX bin/POP3CNT.exe); services of the latter that
# are still running at the end are stopped.
set -u
here=$(cd "$(dirname "$0")" && pwd)
if [ -z "${HOSTS_INSIDE:-}" ]; then
    exec env HOSTS_INSIDE=1 unshare --net --mount --pid --mount-proc --fork "$0" "$@"
fi
ip link set lo up
run=$(mktemp -d /tmp/hosts.XXXXXX)
chmod 755 "$run"
export HOSTS_RUN=$run SMTP_PORT=${SMTP_PORT:-2525} MONO_IOMAP=all
export MONO_REGISTRY_PATH=$run/registry MONO_EVENTLOG_TYPE=local:$run/eventlog
# Mono keeps HKEY_CURRENT_USER in $HOME/.mono/registry: a home of the run's own.
export HOME=$run/home && mkdir -p "$HOME"
mkdir -p "$run/registry" "$run/eventlog" "$run/smtp" "$run/mail"
chown 65534:65534 "$run/mail"

names="www.vendor.example vendor.example activation.vendor.example updates.example updates.vendor.example www.licensing.example"
printf '127.0.0.1 localhost %s\n::1 localhost\n' "$names" > "$run/hosts"
echo "nameserver 127.0.0.53" > "$run/resolv.conf"
mount --bind "$run/hosts" /etc/hosts
mount --bind "$run/resolv.conf" /etc/resolv.conf

if [ -z "${SERVICE_TABLE:-}" ]; then
    export SERVICE_TABLE=$run/services
    echo "PELRINEX $(dirname "$here")/bin/POP3CNT.exe" > "$SERVICE_TABLE"
fi

pids=()
# The X socket folder and the display are this run's own, so that runs side by side don't meet.
mkdir -p /tmp/.X11-unix && mount -t tmpfs tmpfs /tmp/.X11-unix
echo 0 > "$run/display"
Xvfb :0 -nolock -screen 0 1280x1024x24 -nolisten tcp -noreset >"$run/xvfb.log" 2>&1 &
pids+=($!)

touch "$run/users"
cat > "$run/dovecot.conf" <<EOF
base_dir = $run/dovecot
state_dir = $run/dovecot-state
log_path = $run/dovecot.log
protocols = pop3
listen = 127.0.0.1
ssl = no
disable_plaintext_auth = no
auth_mechanisms = plain login
first_valid_uid = 1
default_login_user = nobody
default_internal_user = nobody
mail_location = maildir:~/Maildir
pop3_uidl_format = %08Xu%08Xv
passdb {
  driver = passwd-file
  args = scheme=PLAIN username_format=%u $run/users
}
userdb {
  driver = passwd-file
  args = username_format=%u $run/users
}
EOF
dovecot -F -c "$run/dovecot.conf" >>"$run/dovecot.log" 2>&1 &
pids+=($!)
# dovecot reads the users file at most once a second, so a user added within that second is
# unknown (exit 67) for a moment: try again for up to 3 seconds.
cat > "$run/deliver" <<EOF
#!/bin/sh
m=\$(mktemp); cat > "\$m"
for i in \$(seq 30); do /usr/lib/dovecot/dovecot-lda -c $run/dovecot.conf -d "\$1" < "\$m"; rc=\$?; [ \$rc = 67 ] || break; sleep 0.1; done
rm -f "\$m"; exit \$rc
EOF
chmod +x "$run/deliver"

/usr/bin/python3 "$here/smtp.py" 127.0.0.1 "$SMTP_PORT" "$run/smtp" >"$run/smtp.log" 2>&1 &
pids+=($!)

ip addr add 127.0.0.53/8 dev lo 2>/dev/null
touch "$run/dns-hosts"
dnsmasq --keep-in-foreground --no-resolv --no-hosts --listen-address=127.0.0.53 --bind-interfaces \
    --user=root --pid-file="$run/dnsmasq.pid" --addn-hosts="$run/dns-hosts" \
    $( [ -f "$here/dns.conf" ] && echo "--conf-file=$here/dns.conf" ) >"$run/dnsmasq.log" 2>&1 &
pids+=($!)

if [ -d "$here/web" ]; then
    /usr/bin/python3 -m http.server 80 --bind 127.0.0.1 --directory "$here/web" >"$run/web.log" 2>&1 &
    pids+=($!)
fi

/usr/bin/python3 "$here/activation.py" >"$run/activation.log" 2>&1 &
pids+=($!)

for i in $(seq 100); do
    [ -S /tmp/.X11-unix/X0 ] && (exec 3<>/dev/tcp/127.0.0.1/110) 2>/dev/null && break
    sleep 0.1
done
for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/$SMTP_PORT) 2>/dev/null && break; sleep 0.1; done
for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/119) 2>/dev/null && break; sleep 0.1; done
export DISPLAY=:$(head -1 "$run/display")
# Windows' ANSI code page: Mono takes Encoding.Default from the locale's charset (UTF-8 here), and
# the code turns bytes into text with it (RSA, sockets); a C locale in ISO-8859-1 gives Windows-1252.
mkdir -p "$run/locale" && localedef -i C -f ISO-8859-1 "$run/locale/C.ISO-8859-1" 2>/dev/null &&
    export LOCPATH=$run/locale && export LC_ALL=C.ISO-8859-1 2>/dev/null

"$@"
rc=$?
for lock in "$run"/*.lock; do
    pid=$(cat "$lock" 2>/dev/null) && grep -qa mono-service "/proc/$pid/cmdline" 2>/dev/null || continue
    kill "$pid"; for i in $(seq 100); do [ -e "$lock" ] || break; sleep 0.1; done
done
kill "${pids[@]}" 2>/dev/null
wait 2>/dev/null
[ -n "${HOSTS_KEEP:-}" ] || rm -rf "$run"
exit $rc
