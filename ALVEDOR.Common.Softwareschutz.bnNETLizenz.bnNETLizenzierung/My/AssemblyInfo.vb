' Der Start (Befehle der Lizenzierung) und die Tests rufen die Friend-Klassen dieses Teils.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Start")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("bnNETLizenzierung.Tests")>
