#!/usr/bin/env bash
# Installs what is missing and starts MariaDB, cupsd (printer PDF) and Xvfb; loads db/.
# Sourced by scripts/test.sh and scripts/start.sh.
set -e
top=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)
pkgs="mono-complete mariadb-server cups printer-driver-cups-pdf xvfb fonts-ipafont-gothic xdotool"
missing=$(for p in $pkgs; do dpkg -s "$p" >/dev/null 2>&1 || echo "$p"; done)
if [ -n "$missing" ]; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing >/dev/null
fi
if ! mysqladmin -uroot status >/dev/null 2>&1; then
  mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld
  (mysqld_safe --user=mysql >/tmp/ya0501-mysqld.log 2>&1 &)
  for i in $(seq 60); do mysqladmin -uroot status >/dev/null 2>&1 && break; sleep 1; done
fi
if [ -n "${YA0501_RELOAD:-}" ] || ! mysql -uroot -e "use ya0501" 2>/dev/null; then
  mysql -uroot < "$top/db/users.sql"
  for f in schema seed; do mysql -uroot ya0501 < "$top/db/$f.sql"; done
fi
if ! lpstat -p PDF >/dev/null 2>&1; then
  pgrep -x cupsd >/dev/null || cupsd
  for i in $(seq 30); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 1; done
  lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
  lpadmin -d PDF
fi
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:77
  pgrep -f "Xvfb :77" >/dev/null || (Xvfb :77 -screen 0 1280x1024x24 >/dev/null 2>&1 &)
  sleep 1
fi
export MONO_IOMAP=all
