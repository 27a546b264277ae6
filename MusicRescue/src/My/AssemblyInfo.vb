Imports System.Reflection

' The product and the version this code is: "Music Rescue 4" in the window titles, and the roaming
' profile it reads and writes is marked '4.5.0 in Profile.vb. The about window, crash reports and
' Help > Check for Updates read these.
<Assembly: AssemblyProduct("Music Rescue")>
<Assembly: AssemblyVersion("4.5.0.0")>
