# Stand-in for the suite's DeRP.bat, run by the cmd.exe stand-in: deletes every restore point, then
# starts the blocking helper SysRstPnt.exe from PATH.
rm -f RestorePoints/*
echo "Restore points deleted."
SysRstPnt.exe
