Imports ErrorMessage_Form

Module Program
    <STAThread>
    Sub Main(ByVal args As String())
        ' The second and third arguments, when given, become the serial and the caption; missing
        ' ones are passed as empty strings.
        ErrorMessageFormLoader.GetErrorMessageForm().RaiseError(args(0), If(args.Length > 1, args(1), ""), If(args.Length > 2, args(2), ""))
    End Sub
End Module
