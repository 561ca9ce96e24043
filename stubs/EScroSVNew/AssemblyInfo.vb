' Stand-in for the framework library EScroSVNew: lets the tests run a library service's audit
' (EnhancedService.RunAudit) without the background worker.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Altabex.Tests")>
