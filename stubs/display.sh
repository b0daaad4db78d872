# Sourced by the start scripts: when no display is given, starts Xvfb, a window manager
# (matchbox) and a system tray (trayer, for tray icons) on :77, logging to $logs.
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:77
  Xvfb "$DISPLAY" -s 0 -screen 0 1024x768x24 > "$logs/xvfb.log" 2>&1 &
  sleep 1
  matchbox-window-manager > "$logs/matchbox.log" 2>&1 &
  sleep 1
  trayer --edge bottom --align right --widthtype request --height 24 > "$logs/trayer.log" 2>&1 &
fi
