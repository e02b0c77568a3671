' The core library (JboxV5R2Lib.dll) is built apart from the screens, which read Friend members of
' its forms and controls (designer controls, Friend fields) as they did inside one program.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("JboxV5R2")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("JboxV5R2_Net")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("JboxV5R2_Sys300")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("JboxV5R2_Sys500")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Jbox.Tests")>
