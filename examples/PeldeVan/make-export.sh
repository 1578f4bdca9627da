#!/bin/sh
# Makes the sample exported project beside the viewer (008_PeldeVan), as 011's "copy project to
# drive" lays it out: Viewer.txt naming the project folder, Sample/DB/Sample.mdb (a SQLite file from
# the project schema plus Sample.sql), Sample/Video, Sample/Viewer_PDF and Sample/ProjectDrawing.png.
# Usage: examples/PeldeVan/make-export.sh [folder of PeldeVan.exe]
set -e
here=$(cd "$(dirname "$0")" && pwd)
out=${1:-$here/../../008_PeldeVan/src/bin/Debug/net48}
rm -rf "$out/Sample"
mkdir -p "$out/Sample/DB"
cp -r "$here/Sample/Video" "$here/Sample/Viewer_PDF" "$here/Sample/ProjectDrawing.png" "$out/Sample/"
cat "$here/../../011_IxviTix/db/Template.sql" "$here/Sample.sql" | sqlite3 -bail "$out/Sample/DB/Sample.mdb" > /dev/null
printf 'Sample' > "$out/Viewer.txt"
echo "Sample export made in $out"
