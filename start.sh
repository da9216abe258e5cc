#!/usr/bin/env bash
# Starts the program with what it needs: PostgreSQL and the SQL Server stand-in (stubs/SqlServer/start.sh), the
# stand-ins of the outside services (EU VAT check, SMS/push gateway, the mail sender) in the background, then App.exe, which
# serves every service on 127.0.0.1 (ServiceBaseAddress in CH/src/App.config) until stopped (Ctrl-C).
# Run `bash test.sh` (or `dotnet build Backend.slnx`) once first to install and build.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
mkdir -p .run /tmp/CH/MailPickup
bash stubs/SqlServer/start.sh
mono stubs/EuVat/bin/Debug/EuVat.exe > .run/euvat.out 2>&1 &
euvat=$!
mono stubs/Notifications/bin/Debug/NotificationsStandIn.exe > .run/notifications.out 2>&1 &
notifications=$!
mono stubs/MailSender/bin/Debug/MailSender.exe > .run/mailsender.out 2>&1 &
mailsender=$!
trap 'kill $euvat $notifications $mailsender 2>/dev/null || true' EXIT
mono CH/src/bin/Debug/App.exe
