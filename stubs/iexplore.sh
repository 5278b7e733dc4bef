#!/bin/sh
# Stand-in for Internet Explorer ("C:\Program Files\Internet Explorer\iexplore.exe"), which can't be
# had here. The start command and the tests install it where MONO_IOMAP=all maps that path,
# "/Program Files/Internet Explorer/iexplore.exe". It opens the page it is handed with the
# machine's opener (xdg-open).
page=$1
if [ ! -e "$page" ]; then
    # Mono parses the arguments like a shell, which drops the backslash of a Windows path
    # ("...\net48\Result.html" arrives as ".../net48Result.html"): put it back after the
    # longest folder that the path begins with.
    folder=$page
    while [ -n "$folder" ] && [ ! -d "$folder" ]; do folder=${folder%?}; done
    page=$folder/${page#"$folder"}
fi
exec xdg-open "$page"
