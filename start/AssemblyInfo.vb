' The start's own version information: the windows show its product name and file version as the
' program's name and version, and take its description (Comments) as the build date that the splash
' screens add when it is not empty; the title (FileDescription) selects the program for the licence,
' the software code and the updater.
<Assembly: System.Reflection.AssemblyProduct("ECU Suite")>
<Assembly: System.Reflection.AssemblyTitle("ECU Suite start")>
<Assembly: System.Reflection.AssemblyDescription("")>
<Assembly: System.Reflection.AssemblyCopyright("")>
<Assembly: System.Reflection.AssemblyVersion("1.0.0.0")>
<Assembly: System.Reflection.AssemblyFileVersion("1.0.0.0")>
