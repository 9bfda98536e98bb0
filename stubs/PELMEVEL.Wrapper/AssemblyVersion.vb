' Stand-in (PELMEVEL.Wrapper): the file version part 004's required-files check asks of PELMEVEL.Wrapper.dll.
<Assembly: System.Reflection.AssemblyFileVersion("7.0.0.1")>
