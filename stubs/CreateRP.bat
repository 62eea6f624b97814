# Stand-in for the suite's CreateRP.bat, run by the cmd.exe stand-in: creates a new restore point.
name="RP-$(date +%Y%m%d-%H%M%S)"
touch "RestorePoints/$name"
echo "Restore point $name created."
