' The test project (tests/Tests.vbproj) drives the login form and reads the session globals of
' modMDI, which is Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Tests")>
