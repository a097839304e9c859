' Shows modal error and warning dialogs for the application and signals the station hardware while
' a dialog is up. One of four RaiseError overloads fills the labels, sets the caption, optionally
' plays a sound and calls ShowDialog. Load then sends "BAD" to the hardware manager and to a PLC
' object shared through UtilityMgr custom data, and the OK button later sends "RESET". OK also
' writes the message to a 100-entry list before closing. The isOpen flag tracks whether the dialog
' is showing, so an exception raised while it is open updates the form in place instead of opening
' it again.
Imports FFSystem
Imports PLCControl
Imports FlexFlow
Imports FlexFlow.ffInterfaces
Imports System.ComponentModel

''' ====================================================================================================================
''' INDIVIDUAL ERROR MESSAGES: "<Station type> specific error messages go into <Station Type>_ErrorMessage.vb
''' ALL OTHER ERROR MESSAGES: "Common" error messages go into this file (ErrorMessage_Form.vb). just add a call to RaiseEror
''' in the appropriate place
''' ====================================================================================================================
Public Class frmErrorMessage
    Implements IFFErrorMessageForm

    ' ------------------------------ -- -------------------------------
    ' Private Members Variables
    ' ------------------------------ -- -------------------------------
    Private m_Language As String
    ''' <summary>
    ''' Set only by the error-number overload of RaiseError and read by the English link, so after
    ''' any other overload the link shows the text for the last number raised, or for 0.
    ''' </summary>
    Private m_Error As Integer
    ''' <summary>
    ''' Typed Object, so SendSignal and InitialPort are bound late, at run time.
    ''' </summary>
    Private m_PLCSignal As Object
    ''' <summary>
    ''' Stays Nothing unless Load ran with a database connection, which is why the OK handler checks
    ''' for Nothing before comparing.
    ''' </summary>
    Private m_PLCControl As String
    ''' <summary>
    ''' Holds at most 100 lines, newest first, and is filled by WriteLog.
    ''' </summary>
    Private m_lsbErrorContainer As New ListBox
    ''' <summary>
    ''' Upper-cased in Load and compared with "YES" in WriteLog.
    ''' </summary>
    Private m_WriteErrorLog As String
    ''' <summary>
    ''' False only when the station setting SetErrorFormFocusToOK is not "TRUE"; LostFocus then
    ''' moves focus to the picture box.
    ''' </summary>
    Private m_SetFocus As Boolean = True

    ' ------------------------------ -- -------------------------------
    ' Find out if the Database connection was success or failed before
    ' allow the app to run
    ' ------------------------------ -- -------------------------------
    Private DBConnectionStat As Boolean = False

    ' ------------------------------ --- -------------------------------
    ' if error record is expanded
    ' ------------------------------ --- -------------------------------
    Private IsFormExpand As Boolean = False

    ' ------------------------------ --- -------------------------------
    ' Create a hardware Manager and dynamically added any object that 
    ' being used in this form
    ' ------------------------------ --- -------------------------------
    Friend WithEvents HWManager As HardwareManager

    ''' <summary>
    ''' True from Load until OK or FormClosing; read through isOpenForm by the Exception overload to
    ''' choose between ShowDialog and an in-place update.
    ''' </summary>
    Private isOpen As Boolean = False

    '' For Sound
    Public Shadows Declare Auto Function PlaySound Lib "winmm.dll" (ByVal _
    lpszSoundName As String, ByVal hModule As Integer, _
    ByVal dwFlags As Integer) As Integer

    ''' <summary>
    ''' SND_FILENAME and SND_SYNC are combined into the dwFlags argument of PlaySound.
    ''' </summary>
    Private Const SND_FILENAME As Integer = &H20000
    ''' <summary>
    ''' With SND_SYNC, PlaySound returns only after the sound has finished, so the dialog appears
    ''' after the sound.
    ''' </summary>
    Private Const SND_SYNC As Integer = &H1

    ''' <summary>
    ''' Both sound files are looked up in the application's startup folder by the private PlaySound
    ''' wrapper.
    ''' </summary>
    Private Const SND_LocalFileName_Error As String = "Sound_Error.wav"
    Private Const SND_LocalFileName_Warning As String = "Sound_Warning.wav"
    ''' <summary>
    ''' Empty unless the database was connected when the form was built; sounds play only when the
    ''' setting reads "YES" in any letter case.
    ''' </summary>
    Private m_EnableBeepSound As String = ""
    Private Const DEFAULT_WINDOWCAPTION As String = "FlexFlow Message"

    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The beep setting is read once, at construction, so a later change to it takes effect
        ' only on a new form.
        DBConnectionStat = FFApplication.GetDBConnStatus
        If (DBConnectionStat = True) Then
            m_EnableBeepSound = ConfigurationMgr.GetGlobalSetting("ErrorBeepSound")
            If Not (m_EnableBeepSound = "") Then
                m_EnableBeepSound = m_EnableBeepSound.ToUpper()
            End If
        End If
        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Form Level Event"
    Private Sub frmErrorMessage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The connection status is read again here, because it may differ from the value seen
            ' in the constructor.
            DBConnectionStat = FFApplication.GetDBConnStatus
            isOpen = True
            If (DBConnectionStat = True) Then
                HWManager = HardwareManager.GetInstance
                If HWManager IsNot Nothing Then
                    ' Every managed hardware object gets "BAD" while the dialog is open;
                    ' btOK_Click sends "RESET" to balance it.
                    HWManager.SendSignalToAll("BAD")
                End If

                m_Language = ConfigurationMgr.GetGlobalSetting("Language")
                m_WriteErrorLog = ConfigurationMgr.GetGlobalSetting("EnableErrorLogFile").ToUpper()
                ' The English link is hidden only when the configured language is already English.
                If m_Language = "ENG" Then
                    lblEng.Visible = False
                Else
                    lblEng.Visible = True
                    lblEng.Enabled = True
                End If
                ' only for ICT 
                m_PLCControl = ConfigurationMgr.GetStationConfigSetting("PLCControl")
                If m_PLCControl.ToUpper = "TRUE" Then
                    'Even though there is PLCInfo in the Station table
                    'We need to know which one to use whether comport or LPT port.
                    If UtilityMgr.GetCustomData("PLCOBJECT") Is Nothing Then
                        m_PLCSignal = New clsPLC
                        m_PLCSignal.InitialPort()

                        UtilityMgr.AddCustomData("PLCOBJECT", m_PLCSignal)
                    Else
                        m_PLCSignal = UtilityMgr.GetCustomData("PLCOBJECT")
                    End If
                    m_PLCSignal.SendSignal("BAD")
                End If

                ' Any value other than "TRUE", after trimming and upper-casing, counts as false.
                m_SetFocus = (ConfigurationMgr.GetStationConfigSetting("SetErrorFormFocusToOK").Trim().ToUpper() = "TRUE")

            Else
                ' Without a database connection the English link is always offered, since the
                ' language setting cannot be read.
                lblEng.Visible = True
                lblEng.Enabled = True
            End If
            DoResize()

        Catch ex As FFException
            ' isOpen is already True here, so the Exception overload updates the current form
            ' rather than calling ShowDialog again.
            RaiseError(ex)
        Catch ex As Exception
            RaiseError(ex)
        End Try
    End Sub

    Private Sub frmErrorMessage_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        If Not m_SetFocus Then
            Me.PictureBox1.Focus()
        End If
    End Sub
#End Region

#Region " OK Button Click"
    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        Try
            ' HWManager is set only when Load saw a database connection.
            If Not HWManager Is Nothing Then
                HWManager.SendSignalToAll("RESET")
            End If
            If Not (m_PLCControl Is Nothing) AndAlso m_PLCControl.ToUpper = "TRUE" Then
                m_PLCSignal.SendSignal("RESET")
            End If

            isOpen = False
            ' WriteLog runs before Close so the labels still hold the message that gets logged.
            WriteLog()
            Me.Close()
        Catch ex As FFException
            RaiseError(ex)
        Catch ex As Exception
            RaiseError(ex)
        End Try
    End Sub
#End Region

#Region " English Version"
    Private Sub lblEng_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblEng.LinkClicked
        Try
            ' The form is made taller first, because the English text sits in the expanded area.
            If Not IsFormExpand Then DoResize(True) '' if not expand
            lblEngErrorMsg.Visible = True
            lblEngErrorMsg.BringToFront()
            lblEngErrorMsg.Text = ConfigurationMgr.GetEnglishMessageFromCode(m_Error)
            btOK.Focus()
        Catch ex As FFException
            RaiseError(ex)
        Catch ex As Exception
            RaiseError(ex)
        End Try

    End Sub
#End Region

#Region " Detail Button Click"
    Private Sub btnDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetails.Click
        Dim DetailErrorMessage As String
        Dim ErrMessage As String = ""

        Try
            Dim _ContextMenuStrip As ContextMenuStrip
            Dim delimstr As Char() = {"|"c}

            ' The copy menu is built on the first click only and then kept on the text box.
            If txtDetails.ContextMenuStrip Is Nothing Then
                _ContextMenuStrip = New ContextMenuStrip
                _ContextMenuStrip.Items.Add(ConfigurationMgr.GetLabelTextFromCode(1200351), Nothing, AddressOf OnMenuClick)
                txtDetails.ContextMenuStrip = _ContextMenuStrip
            End If

            ' This makes the button a toggle. A collapsed form expands and shows details. An
            ' expanded form whose English text is hidden collapses and returns. An expanded form
            ' showing English text keeps its size and lays the details over that text.
            If Not IsFormExpand Then
                DoResize(True)  ''Expand
            ElseIf lblEngErrorMsg.Visible = False Then
                DoResize()      ''Work as toggle
                Exit Sub
            End If

            DetailErrorMessage = FFApplication.GetDBContext.GetDetailErrorLogging

            ' Each "|"-separated part of the detailed log is trimmed and put on its own line, so
            ' "A | B" becomes "A", CRLF, "B", CRLF.
            If (DetailErrorMessage <> "") Then
                Dim ErrorData As String() = DetailErrorMessage.Split(delimstr)
                Dim Ctr As Integer

                For Ctr = 0 To ErrorData.Length - 1
                    ErrMessage += ErrorData(Ctr).Trim + vbCrLf
                Next
            Else
                ' With no detailed log, the unit serial number, if any, goes on the first line and
                ' the shown message follows it.
                ErrMessage = IIf(lblUnitSN.Text.Trim <> "", lblUnitSN.Text.Trim & vbCrLf & lblErrorMsg.Text.Trim, lblErrorMsg.Text.Trim)
            End If

            txtDetails.Text = ErrMessage
            txtDetails.Visible = True
            txtDetails.BringToFront()

        Catch ex As FFException
            RaiseError(ex)
        Catch ex As Exception
            RaiseError(ex)
        End Try
    End Sub

    Private Sub OnMenuClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' With nothing but blanks selected, the whole text is copied.
            If (txtDetails.SelectedText.Trim = "") Then
                txtDetails.SelectAll()
            End If

            ' Passing True asks the clipboard to keep the text after this application exits.
            Clipboard.SetDataObject(txtDetails.SelectedText, True)
        Catch ex As FFException
            RaiseError(ex)
        Catch ex As Exception
            RaiseError(ex)
        End Try
    End Sub

#End Region

#Region " Screenshot Button Click"
    Private Sub btnScreenshot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScreenshot.Click
        Try
            Dim _img As New clsImage
            Dim _saveFile As New SaveFileDialog
            Dim sPath As String = ""

            ' The capture is taken before the save dialog opens, so that dialog is not on screen
            ' at capture time.
            _img.CaptureImage()

            _saveFile.RestoreDirectory = True
            _saveFile.InitialDirectory = "c:\"
            _saveFile.Filter = "JPEG(*.JPG;*.JPEG;*.JPE;*.JFIF)|*.JPG;*.JPEG;*.JPE;*.JFIF|24-bit Bitmap (*.bmp;*.dib)|*.bmp;*.dib"

            If _saveFile.ShowDialog = DialogResult.OK Then
                sPath = _saveFile.FileName
            End If
            _saveFile.Dispose()

            ' A cancelled dialog leaves sPath empty, and nothing is saved.
            If (sPath.Trim <> "") Then
                _img.SaveImage(sPath)
            End If
        Catch ex As FFException
            RaiseError(ex)
        Catch ex As Exception
            RaiseError(ex)
        End Try

    End Sub
#End Region

    Private Sub frmErrorMessage_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The detailed log is cleared however the form closes, so the next error's Details view
        ' cannot show text from this one.
        FFApplication.GetDBContext.SetDetailErrorLogging = ""
        ' However the dialog is closed, the next exception error shows it again.
        isOpen = False
    End Sub

#Region " RaiseError(...)"
    ''' <summary>
    ''' Of the four overloads, only this one uses the warning sound for a plain text message and
    ''' writes the message to the error file. The file write happens only after ShowDialog returns,
    ''' that is, after the user closes the dialog.
    ''' </summary>
    Public Sub RaiseError(ByVal ex As String, Optional ByVal Value As String = "", Optional ByVal captionValue As String = "") Implements IFFErrorMessageForm.RaiseError
        Try
            lblErrorMsg.Text = ex
            lblUnitSN.Text = Value
            If (captionValue <> "") Then
                Text = "Flexflow Message : " + captionValue
            Else
                Text = DEFAULT_WINDOWCAPTION
            End If

            If m_EnableBeepSound = "YES" Then
                PlaySound(SND_LocalFileName_Warning)
            End If

            ShowDialog()
            UtilityMgr.WriteErrorFile(ex)

        Catch err As Exception
            RaiseError(err)
        End Try
    End Sub


    Public Sub RaiseError(ByVal ex As FFException, Optional ByVal Value As String = "", Optional ByVal captionValue As String = "")
        Try
            ' The FFException's alternate message is shown with its error code two lines below it.
            lblErrorMsg.Text = ex.AlternateMessage & vbCrLf & vbCrLf & "Error Number: " & ex.ErrorCode.ToString()
            lblUnitSN.Text = Value
            If (captionValue <> "") Then
                Text = "Flexflow Message : " + captionValue
            Else
                Text = DEFAULT_WINDOWCAPTION
            End If

            If m_EnableBeepSound = "YES" Then
                PlaySound(SND_LocalFileName_Error)
            End If

            ShowDialog()

        Catch err As Exception
            RaiseError(err)
        End Try
    End Sub

    ' Raise Error by Number
    '
    Public Sub RaiseError(ByVal ErrorNumber As Integer, Optional ByVal Value As String = "", Optional ByVal captionValue As String = "")
        Try
            ' Remembered so the English link can look up the same code later.
            m_Error = ErrorNumber
            ' Get the message from the Local table, if it's available
            Dim sMsg As String = ConfigurationMgr.GetMessageFromCode(ErrorNumber)
            ' If the message is not available, try to get the English version of the message
            '
            If (sMsg Is Nothing OrElse sMsg.Length = 0) Then
                sMsg = ConfigurationMgr.GetEnglishMessageFromCode(ErrorNumber)
            End If

            ' If the message is not available still, show the error number only
            '
            If (sMsg Is Nothing) Then
                lblErrorMsg.Text = vbCrLf & vbCrLf & "Error Number: " & ErrorNumber.ToString()
            Else
                lblErrorMsg.Text = sMsg & vbCrLf & vbCrLf & "Error Number: " & ErrorNumber.ToString()
            End If
            lblUnitSN.Text = Value

            ' Centred and kept on top so the message is not hidden behind the station screen.
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.TopMost = True
            If (captionValue <> "") Then
                Text = "Flexflow Message : " + captionValue
            Else
                Text = DEFAULT_WINDOWCAPTION
            End If

            If m_EnableBeepSound = "YES" Then
                PlaySound(SND_LocalFileName_Warning)
            End If

            ShowDialog()

        Catch err As Exception
            RaiseError(err)
        End Try
    End Sub

    Public Sub RaiseError(ByVal ex As System.Exception, Optional ByVal Value As String = "", Optional ByVal captionValue As String = "")
        Try
            lblErrorMsg.Text = ex.Message
            lblUnitSN.Text = Value

            Me.StartPosition = FormStartPosition.CenterScreen
            Me.TopMost = True
            If (captionValue <> "") Then
                Text = "Flexflow Message : " + captionValue
            Else
                Text = DEFAULT_WINDOWCAPTION
            End If

            If m_EnableBeepSound = "YES" Then
                PlaySound(SND_LocalFileName_Error)
            End If
            ' ShowDialog cannot be called on a form that is already showing, so an error raised
            ' while the dialog is open only resets the visible form, and the new message appears
            ' in the labels already on screen.
            If Not isOpenForm() Then
                ShowDialog()
            Else
                ShowErrorForm()
            End If
        Catch err As Exception
            RaiseError(err)
        End Try
    End Sub
#End Region

#Region "Function for error form"
    ''' <summary>
    ''' Collapses the form and offers the English link for an error shown in place on an already
    ''' open dialog.
    ''' </summary>
    Private Sub ShowErrorForm()
        lblEng.Visible = True
        lblEng.Enabled = True
        isOpen = True
        DoResize()
    End Sub
    ''' <summary>
    ''' Walks child controls recursively. Controls with the system Window colour are skipped along
    ''' with their children, and an error on a single child is ignored so the walk goes on.
    ''' </summary>
    Private Sub SetBackColor(ByVal oControl As Control)
        Dim oSubControl As Control
        Try
            For Each oSubControl In oControl.Controls
                Try
                    If Not (oSubControl.BackColor.ToString = "Color [Window]") Then
                        oSubControl.BackColor = System.Drawing.Color.FromArgb(236, 233, 216)
                        SetBackColor(oSubControl)
                    End If
                Catch ex As Exception

                End Try

            Next
        Catch ex As Exception
            RaiseError(ex)
        End Try
    End Sub

#End Region

#Region "open flexflow log file"
    ''' <summary>
    ''' The form keeps its own ListBox until a caller assigns a list control here; WriteLog then
    ''' adds lines to that control, which must be a ListBox because the field is typed that way.
    ''' </summary>
    <Description("Sets/Returns a control object on the form that accepts string")> _
        Public Property ErrorLog() As Control Implements ffInterfaces.IFFErrorMessageForm.ErrorLog
        Get
            Return Me.m_lsbErrorContainer
        End Get
        Set(ByVal Value As Control)
            Me.m_lsbErrorContainer = Value
        End Set
    End Property

#End Region

#Region "write over log text here"
    Public Sub WriteLog()
        Dim s As String

        Try
            ' Line breaks are removed so each message takes one list row.
            s = Replace(Me.lblUnitSN.Text & " " & Me.lblErrorMsg.Text, vbCrLf, "")
            ' At 100 entries the oldest, at index 99, is dropped before the new line is put at
            ' index 0, so the count stays at 100.
            If (m_lsbErrorContainer.Items.Count = 100) Then m_lsbErrorContainer.Items.RemoveAt(99)
            m_lsbErrorContainer.Items.Insert(0, s)
            ' With no wildcards in the pattern, Like is an exact match against "YES".
            If m_WriteErrorLog Like "YES" Then
                FFApplication.EnableTextLogging = True
            Else
                FFApplication.EnableTextLogging = False
            End If
        Catch ex As Exception
            RaiseError(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Expanding sets a height of 472 to make room for the detail and English panels; collapsing
    ''' sets 330 and hides both panels so neither shows beyond the form's edge.
    ''' </summary>
    Private Sub DoResize(Optional ByVal Expand As Boolean = False)
        Try
            If Expand Then
                Me.Height = 472
                IsFormExpand = True
            Else
                Me.Height = 330
                IsFormExpand = False
                txtDetails.Visible = False
                lblEngErrorMsg.Visible = False
            End If

        Catch ex As FFException
            RaiseError(ex, , "DoResize")
        Catch ex As Exception
            RaiseError(ex, , "DoResize")
        End Try
    End Sub

    Public Function isOpenForm() As Boolean
        Try
            isOpenForm = isOpen
        Catch ex As FFException
            RaiseError(ex, , "DoResize")
        Catch ex As Exception
            RaiseError(ex, , "DoResize")
        End Try
    End Function
    ''' <summary>
    ''' The wrapper and the declared API share a name and are told apart by argument count; this one
    ''' builds the path from the startup folder and plays the file synchronously.
    ''' </summary>
    Private Shadows Sub PlaySound(ByVal fileName As String)
        Dim Path As String = Application.StartupPath & "\" & fileName
        PlaySound(Path, 1, SND_FILENAME Or SND_SYNC)
    End Sub
End Class
