' The Host and the engine tests reach the Friend steps that run behind the licence check (document typing).
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Host")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("PELMEVEL.Engine.Tests")>
