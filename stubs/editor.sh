#!/bin/sh
# Stand-in for the Windows text editor that the script viewer's "Open Editor" starts. It opens
# nothing: it only records the file it was asked to open, a line in editor-opened.txt of the
# working directory. The README tells where it goes.
printf '%s\n' "$1" >> editor-opened.txt
