' PelneLin's isError reports through Logbuch.intErr with its show flag.
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("PelneLin")>
