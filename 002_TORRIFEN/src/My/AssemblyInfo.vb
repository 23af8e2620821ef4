' The VB tests call the program's Friend module MdlMain.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("TORRIFEN.VbTests")>
