Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports FlexFlow

Public Class clsImage
    Private Declare Function CreateDC Lib "gdi32" Alias "CreateDCA" (ByVal lpDriverName As String, ByVal lpDeviceName As String, ByVal lpOutput As String, ByVal lpInitData As String) As Integer
    Private Declare Function CreateCompatibleDC Lib "GDI32" (ByVal hDC As Integer) As Integer
    Private Declare Function CreateCompatibleBitmap Lib "GDI32" (ByVal hDC As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer) As Integer
    Private Declare Function GetDeviceCaps Lib "gdi32" (ByVal hdc As Integer, ByVal nIndex As Integer) As Integer
    Private Declare Function SelectObject Lib "GDI32" (ByVal hDC As Integer, ByVal hObject As Integer) As Integer
    Private Declare Function BitBlt Lib "GDI32" (ByVal srchDC As Integer, ByVal srcX As Integer, ByVal srcY As Integer, ByVal srcW As Integer, ByVal srcH As Integer, ByVal desthDC As Integer, ByVal destX As Integer, ByVal destY As Integer, ByVal op As Integer) As Integer
    Private Declare Function DeleteDC Lib "GDI32" (ByVal hDC As Integer) As Integer
    Private Declare Function DeleteObject Lib "GDI32" (ByVal hObj As Integer) As Integer

    Const SRCCOPY As Integer = &HCC0020

    Private m_CapturedImage As Bitmap

    Public Sub CaptureImage()
        Dim lScreenH As Integer
        Dim lScreenW As Integer
        Dim lBMP As Integer '* current bitmap
        Dim lBMPold As Integer '* used for clean-up
        Dim retval As Integer '* result storage
        Dim hSDC As Integer '* screen device context
        Dim hBDC As Integer '* bitmap device context
        hSDC = CreateDC("DISPLAY", "", "", "")
        '* create an in memory DC compatible with the screen
        hBDC = CreateCompatibleDC(hSDC)
        '* create a bitmap compatible with the screen DC
        lScreenW = GetDeviceCaps(hSDC, 8)
        lScreenH = GetDeviceCaps(hSDC, 10)
        lBMP = CreateCompatibleBitmap(hSDC, lScreenW, lScreenH)
        '* select the bitmap into the in memory DC
        lBMPold = SelectObject(hBDC, lBMP)
        '* bitblt from the screen to the in memory bitmap
        retval = BitBlt(hBDC, 0, 0, lScreenW, lScreenH, hSDC, 0, 0, SRCCOPY)
        '* clean up after ourselves
        lBMP = SelectObject(hBDC, lBMPold)
        retval = DeleteDC(hSDC)
        retval = DeleteDC(hBDC)
        '* assign the bitmap to a Picture object and return it to the user
        m_CapturedImage = System.Drawing.Image.FromHbitmap(New System.IntPtr(lBMP))
        DeleteObject(lBMP)
    End Sub

    ''' <summary>
    ''' CaptureImage must run first; before that m_CapturedImage is Nothing.
    ''' </summary>
    Public Sub SaveImage(ByVal filename As String)
        m_CapturedImage.Save(filename)
    End Sub
End Class

Public NotInheritable Class ErrorMessageFormLoader

    Private m_ErrorMessageForm As ffInterfaces.IFFErrorMessageForm
    Private Const ERROR_MESSAGE_FORM_NAME As String = "ERRORMESSAGEFORMNAME"
    Private Const ERROR_MESSAGE_FORM_DLL As String = "ERRORMESSAGEFORMDLL"

    ''' <summary>
    ''' Only this shared instance holds the cached window; instances made through New are not used
    ''' by GetErrorMessageForm.
    ''' </summary>
    Private Shared m_Instance As New ErrorMessageFormLoader


    Public Sub New()
    End Sub

    Public Shared Function GetErrorMessageForm() As ffInterfaces.IFFErrorMessageForm

        ' The window is created once and reused until ClearErrorFormInstance resets it.
        If m_Instance.m_ErrorMessageForm Is Nothing Then

            Try
                'Try to load an alternate Error Message Form set in the Station
                'Config data.  If its not there then use the default.

                Dim iffErrorMsgFormName As String
                Dim iffErrorMsgFormDLL As String

                iffErrorMsgFormName = ConfigurationMgr.GetStationConfigSetting( _
                    ERROR_MESSAGE_FORM_NAME, _
                    ERROR_MESSAGE_FORM_DLL)
                iffErrorMsgFormDLL = ConfigurationMgr.GetStationConfigSetting(ERROR_MESSAGE_FORM_DLL)


                ' Both settings must be non-empty; a Nothing setting throws here and is caught,
                ' giving the default window.
                If iffErrorMsgFormName.Length > 0 AndAlso _
                    iffErrorMsgFormDLL.Length > 0 Then
                    'Ok, lets reflect the DLL, get the class and create
                    'an instance.
                    Dim iffEWF As ffInterfaces.IFFErrorMessageForm
                    iffEWF = m_Instance.ReflectClass(iffErrorMsgFormDLL, iffErrorMsgFormName)
                    If iffEWF IsNot Nothing Then
                        m_Instance.m_ErrorMessageForm = iffEWF
                    Else
                        'Oops, failed to load the DLL, so use our default.
                        m_Instance.m_ErrorMessageForm = New frmErrorMessage
                    End If
                Else
                    'Nothing was specified in the station config.
                    m_Instance.m_ErrorMessageForm = New frmErrorMessage
                End If

            Catch ex As Exception
                'Just create our default.  Don't even bother to look
                'at the error.
                m_Instance.m_ErrorMessageForm = New frmErrorMessage
            End Try
        End If

        Return m_Instance.m_ErrorMessageForm

    End Function

    Private Function ReflectClass(ByVal DLLName As String, _
        ByVal DLLFormName As String) As ffInterfaces.IFFErrorMessageForm

        Try
            Dim objModule As Reflection.Assembly
            Dim path As String = System.Reflection.Assembly.GetExecutingAssembly.Location

            'Strip off the file name of the executing assembly.
            path = path.Substring(0, path.Length - 21)
            objModule = System.Reflection.Assembly.LoadFrom(path & DLLName & ".dll")

            Dim obj As Object
            ' The type must be named DLLName.DLLFormName, so the class's namespace has to match
            ' the DLL name; an unknown type yields Nothing and the default window.
            obj = objModule.CreateInstance(DLLName & "." & DLLFormName)

            If TypeOf obj Is ffInterfaces.IFFErrorMessageForm Then
                'Ok, Get out early while the gettin is good.
                Return CType(obj, ffInterfaces.IFFErrorMessageForm)
            Else
                Return Nothing
            End If

        Catch ex As Exception
            ' Load failures go back to GetErrorMessageForm, whose Catch falls back to the default
            ' window.
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' The next GetErrorMessageForm call rereads the station config and builds a new window.
    ''' </summary>
    Public Shared Sub ClearErrorFormInstance()
        m_Instance.m_ErrorMessageForm = Nothing
    End Sub
End Class
