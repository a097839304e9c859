' Stand-in for the station framework's error form interface: only the members that frmErrorMessage implements.
Imports System.Windows.Forms

Namespace FlexFlow.ffInterfaces
    Public Interface IFFErrorMessageForm
        Sub RaiseError(ByVal ex As String, Optional ByVal Value As String = "", Optional ByVal captionValue As String = "")
        Property ErrorLog() As Control
    End Interface
End Namespace
