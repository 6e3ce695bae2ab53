' Lets the test project (tests/ChartTests.vb) reach the chart's module-level state and its chart control.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Tests")>
