' The file version part 004's required-files check asks of PELMEVEL.Engine.dll (as PELMEVEL.DAL.dll carries).
<Assembly: System.Reflection.AssemblyFileVersion("7.0.0.1")>
