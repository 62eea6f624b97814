# Stand-in for the suite's ListRP.bat, run by the cmd.exe stand-in: lists the restore points,
# which are kept as files in RestorePoints.
echo "Restore points:"
ls RestorePoints
