' STAND-IN: replaces the Windows shell-link COM wrapper (ShellShortcut) that has no COM to talk
' to on this host. It writes the shortcut at the given path as a small text file holding the
' members the program set, so a run can be checked. Compiled into the wizard (see README).
Namespace Global.MSjogren.Samples.ShellLink.VB
Public Class ShellShortcut
    Implements IDisposable

    Private ReadOnly _sLinkPath As String

    Public Property Path As String = ""
    Public Property Arguments As String = ""
    Public Property WorkingDirectory As String = ""
    Public Property Description As String = ""
    Public Property WindowStyle As ProcessWindowStyle = ProcessWindowStyle.Normal

    Public Sub New(ByVal sLinkPath As String)
        _sLinkPath = sLinkPath
    End Sub

    Public Sub Save()
        IO.File.WriteAllLines(_sLinkPath, {"[Shortcut]",
                                           "Path=" & Path,
                                           "Arguments=" & Arguments,
                                           "WorkingDirectory=" & WorkingDirectory,
                                           "Description=" & Description,
                                           "WindowStyle=" & WindowStyle.ToString()})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
End Namespace
