#!/bin/sh
# Stand-in for the Windows user profile that Flash Player writes its saves into. Run in the
# program's folder: lays the two #SharedObjects roots of user $1 (the non-Chrome Flash Player's
# and Chrome's) as nested folders under C:/Users/$1, and beside them a link named with the
# root's backslash spelling, so that both spellings the program uses are one folder, as on
# Windows. It writes no save files.
set -e
for root in 'AppData/Roaming/Macromedia/Flash Player/#SharedObjects' \
            'AppData/Local/Google/Chrome/User Data/Default/Pepper Data/Shockwave Flash/WritableRoot/#SharedObjects'; do
    mkdir -p "C:/Users/$1/$root"
    ln -sfn "C:/Users/$1/$root" "$(printf '%s' "C:/Users/$1/$root" | tr / '\\')"
done
