#!/usr/bin/env bash
# Starts the Purchase Return form on the database poupdtprt (made from src/schema.sql when missing).
. "$(dirname "$0")/setup.sh"
db_create poupdtprt
dotnet build "$root/src" -nologo -v q
mono "$root/src/bin/Debug/net48/POUPDTPRT.exe"
