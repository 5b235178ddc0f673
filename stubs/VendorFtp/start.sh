#!/usr/bin/env bash
# Stand-in for the vendor's FTP server: starts Debian's vsftpd with vsftpd.conf (127.0.0.1:21) when
# it isn't running, for the user bpftp (password bpftp, the run's App.config settings) whose home
# /srv/bpftp is the FTP root holding RESEAU/.
set -e
id bpftp >/dev/null 2>&1 || useradd -M -d /srv/bpftp -s /bin/sh bpftp
echo bpftp:bpftp | chpasswd
mkdir -p /srv/bpftp/RESEAU /var/run/vsftpd/empty
chown bpftp /srv/bpftp /srv/bpftp/RESEAU
# Debian's own vsftpd (its /etc/vsftpd.conf: no writes) would hold the port: it gives way to this one.
pgrep -f "vsftpd .*VendorFtp/vsftpd.conf" >/dev/null || { service vsftpd stop >/dev/null 2>&1 || true; vsftpd "$(cd "$(dirname "$0")" && pwd)/vsftpd.conf"; }
