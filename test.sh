#!/bin/bash
# Builds everything, then runs the tests under Xvfb and Mono against the MariaDB that sql/db.sh
# starts (or CALLATO_TEST_DB); ends with the line "N passed, N failed".
set -o pipefail
cd "$(dirname "$0")"
dotnet build callaTo.slnx -nologo -v q -clp:ErrorsOnly || exit 1
LANG=C.UTF-8 xvfb-run -a -s "-screen 0 1280x1024x24" \
  dotnet test tests/callaTo.Tests.vbproj --no-build -nologo 2>&1 | tee .test.log
rc=$?
sed -n 's/.*Failed: *\([0-9]*\), Passed: *\([0-9]*\).*/\2 passed, \1 failed/p' .test.log | tail -1
exit $rc
