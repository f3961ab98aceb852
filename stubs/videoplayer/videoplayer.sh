#!/bin/sh
# Stand-in for the external video player, a host program this machine lacks. VideoPlayer.vb starts
# it through the VideoPlayer setting in FIRE_viewer.exe.config. It plays nothing: it prints and
# records the stream address it was asked to open (in $VIDEOPLAYER_LOG, else /tmp/videoplayer.log)
# and exits.
echo "videoplayer: open $*"
echo "$*" >> "${VIDEOPLAYER_LOG:-${TMPDIR:-/tmp}/videoplayer.log}"
