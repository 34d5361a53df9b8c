#!/bin/bash
# 新しいマシンに必要なものを入れて起動する: Mono, MariaDB (スキーマとサンプルデータ), Xvfb, CUPS の PDF プリンター
set -e
export LANG=C.UTF-8
cd "$(dirname "$0")/.."
PKGS="mono-complete libmono-i18n4.0-all mariadb-server xvfb xauth x11-utils openbox fonts-ipafont-gothic cups printer-driver-cups-pdf poppler-utils"
if ! dpkg -s $PKGS >/dev/null 2>&1; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y --no-install-recommends $PKGS
fi
# MariaDB
if ! mysqladmin ping >/dev/null 2>&1; then
    mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld
    (setsid mariadbd --user=mysql >/tmp/mariadbd.log 2>&1 &)
    for i in $(seq 60); do mysqladmin ping >/dev/null 2>&1 && break; sleep 1; done
fi
mysql < src/DB/schema.sql
mysql < src/DB/data.sql
mkdir -p /tmp/mate/CSV /tmp/mate/PDF /tmp/mate/LOG /tmp/mate/PRINT
mysql -e "CREATE USER IF NOT EXISTS 'mate'@'localhost' IDENTIFIED BY 'mate'; GRANT ALL ON MATE.* TO 'mate'@'localhost';"
# Xvfb (DISPLAY=:99)、-noreset: 最後のクライアントが切れてもリセットしない (openbox の接続中に落ちない)
if ! xdpyinfo -display :99 >/dev/null 2>&1; then
    pgrep -x Xvfb >/dev/null || rm -f /tmp/.X99-lock /tmp/.X11-unix/X99
    (setsid Xvfb :99 -noreset -screen 0 1280x1024x24 >/dev/null 2>&1 &)
    for i in $(seq 30); do xdpyinfo -display :99 >/dev/null 2>&1 && break; sleep 1; done
fi
# ウィンドウマネージャー openbox (デスクトップと同じく、開いた画面がアクティブになる)
# 先に起動した Xvfb はリセットで openbox を落とすことがあるので、動いていなければ起動し直す
fncWm() { pgrep -r R,S,D -x openbox >/dev/null && xprop -display :99 -root _NET_SUPPORTING_WM_CHECK 2>/dev/null | grep -q "window id"; }
for i in $(seq 30); do
    fncWm && break
    pgrep -r R,S,D -x openbox >/dev/null || (DISPLAY=:99 setsid openbox >/dev/null 2>&1 &)
    sleep 1
done
fncWm || { echo "ウィンドウマネージャー openbox が :99 で起動しない" >&2; exit 1; }
# CUPS: PDF に印刷するプリンター "PDF" (出力は /tmp/mate/PRINT、gs の前に tools/cups-pdf-gs.sh)
sed -i -E "s|^#?Out .*|Out /tmp/mate/PRINT|; s|^#?GhostScript .*|GhostScript $PWD/tools/cups-pdf-gs.sh|" /etc/cups/cups-pdf.conf
if ! lpstat -r 2>/dev/null | grep -q "scheduler is running"; then
    mkdir -p /run/cups && (setsid cupsd -f >/dev/null 2>&1 &)
    for i in $(seq 30); do lpstat -r 2>/dev/null | grep -q "scheduler is running" && break; sleep 1; done
fi
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd
lpadmin -d PDF
