''' <summary>
''' Tests how ErrorMessageFormLoader caches and chooses its form. GetErrorMessageForm keeps
''' returning one instance, and settings written in the meantime are ignored until
''' ClearErrorFormInstance is called. After that, the Station settings ERRORMESSAGEFORMNAME and
''' ERRORMESSAGEFORMDLL pick the form, and frmErrorMessage is the fallback.
''' </summary>
Public Class LoaderTests
    Public Sub New()
        ErrorMessageFormLoader.ClearErrorFormInstance()
    End Sub

    <Fact>
    Public Sub GivesSameFormUntilClearedAndTheFormNamedInStationSettings()
        WriteData()
        Dim first As Object = ErrorMessageFormLoader.GetErrorMessageForm()
        Assert.IsType(Of frmErrorMessage)(first)
        Assert.Same(first, ErrorMessageFormLoader.GetErrorMessageForm())
        ' AltForm lives in this test assembly, which is named ErrorMessageTests.
        WriteData("[Station]", "ERRORMESSAGEFORMNAME=AltForm", "ERRORMESSAGEFORMDLL=ErrorMessageTests")
        Assert.Same(first, ErrorMessageFormLoader.GetErrorMessageForm())
        ErrorMessageFormLoader.ClearErrorFormInstance()
        Assert.IsType(Of AltForm)(ErrorMessageFormLoader.GetErrorMessageForm())
    End Sub

    <Fact>
    Public Sub GivesDefaultFormForUnknownNameOrNoSettings()
        WriteData("[Station]", "ERRORMESSAGEFORMNAME=NoSuchForm", "ERRORMESSAGEFORMDLL=ErrorMessageTests")
        Assert.IsType(Of frmErrorMessage)(ErrorMessageFormLoader.GetErrorMessageForm())
        ErrorMessageFormLoader.ClearErrorFormInstance()
        File.Delete(DataFile)
        Assert.IsType(Of frmErrorMessage)(ErrorMessageFormLoader.GetErrorMessageForm())
    End Sub
End Class
