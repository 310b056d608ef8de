' Registry-backed log under the user's program key; the constructor passes path and length, then
' initializes it.
Imports daldatro.library.windows

Namespace tortefen.settings
Public Class classInternalLog
    Inherits classRegistryLog

    Public Sub New()
        MyBase.New(classRegistryHandler.SoftwarePathUser & "\" & classBaseData.ProgName() & "\log", classConstantsHandler.InternalLogLength)
        MyBase.initLog()
    End Sub

End Class
End Namespace
