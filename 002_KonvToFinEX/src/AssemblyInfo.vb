' The tests drive the main window's controls as a user does.
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("Tests")>
