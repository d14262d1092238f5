#!/usr/bin/env bash
# Installs what a fresh machine lacks, builds every project and runs every test.
set -eu
cd "$(dirname "$0")"
apt-get update
DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete xvfb cups printer-driver-cups-pdf mono-fastcgi-server4 nginx-light curl

# The printer's stand-in: a CUPS queue that writes PDF files, as the default printer.
pgrep -x cupsd >/dev/null || cupsd
until lpstat -r | grep -qx "scheduler is running"; do sleep 1; done
lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
lpadmin -d PDF

dotnet build tests/AppTests/AppTests.vbproj
dotnet build src/ConsoleApplication1/ConsoleApplication1.csproj

packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
xvfb-run -a mono "$packages/xunit.runner.console/2.9.3/tools/net452/xunit.console.exe" tests/AppTests/bin/Debug/net48/AppTests.dll -xml /tmp/AppTests.xml || true
eval "$(python3 -c "import xml.etree.ElementTree as E; a = E.parse('/tmp/AppTests.xml').find('assembly'); print('passed=%s failed=%d' % (a.get('passed'), int(a.get('failed')) + int(a.get('errors'))))")"

# The report, served by its ASP.NET host as the README starts it.
app=$PWD/src/ConsoleApplication1
# Also served at /plain: the same report on a template whose bookmark B1 is outside the table.
plain=$(mktemp -d); cp -r "$app/Web.config" "$app/bin" "$plain"; mkdir "$plain/App_Data"
python3 - "$app/App_Data/Template.docx" "$plain/App_Data/Template.docx" <<'MOVE'
import sys, zipfile
source, target = zipfile.ZipFile(sys.argv[1]), zipfile.ZipFile(sys.argv[2], 'w')
start = '<w:bookmarkStart w:id="0" w:name="B1"/>'
for name in source.namelist():
    part = source.read(name).decode()
    target.writestr(name, part.replace(start, '').replace('<w:body><w:p>', '<w:body><w:p>' + start) if name == 'word/document.xml' else part)
target.close()
MOVE
fastcgi-mono-server4 /applications=/:"$app",/plain:"$plain" /socket=tcp:127.0.0.1:9000 & fastcgi=$!
nginx -c "$app/nginx.conf" & web=$!
download=$(mktemp -d)
for try in $(seq 30); do (cd "$download" && curl -sfOJ -D headers http://127.0.0.1:8080/report) && break; sleep 1; done
if python3 - "$download" <<'CHECK'
import re, sys, zipfile
folder = sys.argv[1]
body = zipfile.ZipFile(folder + '/Generate Word.docx').read('word/document.xml').decode()
tables = re.findall(r'<w:tbl>.*?</w:tbl>\s*<w:sectPr', body, re.S)
rows = [('Item' in row, 'B1' in row) for row in re.findall(r'<w:tr>.*?</w:tr>', body, re.S)]
assert 'Content-Disposition: attachment; filename="Generate Word.docx"' in open(folder + '/headers').read()
assert body.count('<w:tbl>') == 1 and len(tables) == 1 and rows == [(True, False)] + [(False, True)] * 6, rows
CHECK
then passed=$((passed + 1)); echo "PASS report: Generate Word.docx"
else failed=$((failed + 1)); echo "FAIL report: Generate Word.docx"
fi
# There the report is the template unchanged: one table, its header row and the B1 row.
if curl -sf -o "$plain/report.docx" http://127.0.0.1:8080/plain/report && python3 -c "import re, sys, zipfile; body = zipfile.ZipFile(sys.argv[1]).read('word/document.xml').decode(); assert body.count('<w:tbl>') == 1 and len(re.findall('<w:tr>', body)) == 2" "$plain/report.docx"
then passed=$((passed + 1)); echo "PASS report: template unchanged when B1 is outside a table"
else failed=$((failed + 1)); echo "FAIL report: template unchanged when B1 is outside a table"
fi
kill $fastcgi $web

echo "$passed passed, $failed failed"
[ "$failed" = 0 ]
