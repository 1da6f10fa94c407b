#!/usr/bin/env bash
# Builds the program and runs its tests (xunit under Mono) against MariaDB.
. "$(dirname "$0")/setup.sh"
export VSTEST_CONNECTION_TIMEOUT=${VSTEST_CONNECTION_TIMEOUT:-120}
dotnet test "$root/tests" -nologo
