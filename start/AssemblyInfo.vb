' The start's own version information: the windows show its product name and file version as the
' program's name and version.
<Assembly: System.Reflection.AssemblyProduct("ECU Suite")>
<Assembly: System.Reflection.AssemblyTitle("ECU Suite start")>
<Assembly: System.Reflection.AssemblyDescription("Opens the window that its first argument names.")>
<Assembly: System.Reflection.AssemblyCopyright("")>
<Assembly: System.Reflection.AssemblyVersion("1.0.0.0")>
<Assembly: System.Reflection.AssemblyFileVersion("1.0.0.0")>
