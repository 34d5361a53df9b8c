#!/bin/sh
# cups-pdf が呼ぶ GhostScript (tools/setup.sh が /etc/cups/cups-pdf.conf に設定する)。
# Mono の印刷 (cairo) の PostScript は、同じ書体の部分フォントを同じ FontName で何度も書く。
# そのままでは gs の PDF で字が読めなくなる (pdftotext) ので、名前を付け直してから gs に渡す。
for strIn in "$@"; do :; done
awk '/^\/FontName \/[^ ]+ def/ { n++; sub(/ def$/, "-" n " def") } { print }' "$strIn" > "$strIn.tmp" && cat "$strIn.tmp" > "$strIn"
rm -f "$strIn.tmp"
exec gs "$@"
