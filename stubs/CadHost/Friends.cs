// Stand-in for the CAD host: lets the civil host stand-in (stubs/CivilHost) enter its objects into the
// in-memory drawing database, as the host's own object types do.
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("CivilHost")]
