Namespace ASP
''' <summary>The site's application class, registered through bin/App_global.asax.compiled.</summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class global_asax
    Inherits System.Web.HttpApplication
End Class
End Namespace
