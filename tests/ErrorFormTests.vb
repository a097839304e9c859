Public Class ErrorFormTests
    ''' <summary>
    ''' The two line breaks the dialog puts between a message text and its "Error Number:" line.
    ''' </summary>
    Private ReadOnly NL As String = vbCrLf & vbCrLf

    Public Sub New()
        ErrorMessageFormLoader.ClearErrorFormInstance()
        ' With no lines, WriteData writes only the shipped settings, which undoes whatever an
        ' earlier test put first.
        WriteData()
    End Sub

    <Fact>
    Public Sub RaiseTextShowsMessageSerialAndCaptionThenWritesErrorFile()
        Dim errorFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Error.log")
        ' Deleting the file first lets the check inside the open dialog prove that the error file
        ' is written on OK, not when the dialog opens.
        File.Delete(errorFile)
        Dim host As FlexFlow.ffInterfaces.IFFErrorMessageForm = ErrorMessageFormLoader.GetErrorMessageForm()
        Dim dialog As Form = CType(host, Form)
        Open(dialog, Sub() host.RaiseError("Feeder jam", "SN1", "Feeder"),
             Sub()
                 Assert.Equal("SN1", Find(dialog, "lblUnitSN").Text)
                 ' A caption is shown after "Flexflow Message : "; without a caption, as at the
                 ' end of this test, the title is just "FlexFlow Message".
                 Assert.Equal("Flexflow Message : Feeder", dialog.Text)
                 Assert.False(File.Exists(errorFile))
                 Click(dialog, "btOK")
             End Sub)
        ' Each Error.log line is a timestamp, a space and the text, so the leading space anchors
        ' the text right after the stamp.
        Assert.EndsWith(" Feeder jam", File.ReadAllText(errorFile).TrimEnd())
        Open(dialog, Sub() host.RaiseError("Feeder jam"), Sub() Assert.Equal("FlexFlow Message", dialog.Text))
    End Sub

    <Fact>
    Public Sub RaiseNumberShowsLocalThenEnglishThenNumberAlone()
        ' Local texts sit under [Message] and English texts under [English]. Code 7 has a local
        ' text. Code 8 has an empty local text, so its English text is used. Code 9 is in neither
        ' section, so only the blank lines and the number remain.
        WriteData("[Message]", "7=Lokal", "8=", "[English]", "7=Local", "8=English only")
        Dim dialog As New frmErrorMessage
        Assert.Equal("Lokal" & NL & "Error Number: 7", Open(dialog, Sub() dialog.RaiseError(7)))
        Assert.Equal("English only" & NL & "Error Number: 8", Open(dialog, Sub() dialog.RaiseError(8)))
        Assert.Equal(NL & "Error Number: 9", Open(dialog, Sub() dialog.RaiseError(9)))
    End Sub

    <Fact>
    Public Sub RaiseFFExceptionShowsAlternateMessageAndCode()
        Dim dialog As New frmErrorMessage
        ' The FFException's AlternateMessage becomes the text, and its ErrorCode becomes the error
        ' number.
        Assert.Equal("Belt stopped" & NL & "Error Number: 42", Open(dialog, Sub() dialog.RaiseError(New FFException(42, "Belt stopped"))))
    End Sub

    <Fact>
    Public Sub RaiseExceptionWhileOpenUpdatesTheOpenDialog()
        Dim dialog As New frmErrorMessage
        Dim shown As String = Open(dialog, Sub() dialog.RaiseError(New InvalidOperationException("outer")),
             Sub()
                 ' An error raised while the dialog is up changes the open dialog in place. The
                 ' call returns, and the dialog stays visible with the new text.
                 dialog.RaiseError(New InvalidOperationException("inner"))
                 Assert.True(dialog.Visible)
                 Assert.Equal("inner", Find(dialog, "lblErrorMsg").Text)
             End Sub)
        ' Open returns the text read when the dialog first came up, before onOpen replaced it.
        Assert.Equal("outer", shown)
        ' Open closed it as the title bar's close box does, not with OK: the next error shows it again.
        Assert.Equal("later", Open(dialog, Sub() dialog.RaiseError(New InvalidOperationException("later"))))
    End Sub

    <Fact>
    Public Sub OpeningSignalsBadAndKeepsOnePlc()
        ' PLCControl=TRUE in [Station] turns on the PLC. Clearing PLCOBJECT leaves no PLC for the
        ' dialog to reuse, so it has to make one.
        WriteData("[Station]", "PLCControl=TRUE")
        UtilityMgr.AddCustomData("PLCOBJECT", Nothing)
        Dim dialog As New frmErrorMessage
        Dim plc As Object = Nothing
        Dim out As String = Signals(Sub()
                                        Open(dialog, Sub() dialog.RaiseError("first"), Sub() Click(dialog, "btOK"))
                                        ' Read between the two openings, so the check below shows
                                        ' the second opening kept this same clsPLC.
                                        plc = UtilityMgr.GetCustomData("PLCOBJECT")
                                        Open(dialog, Sub() dialog.RaiseError("second"))
                                    End Sub)
        Assert.IsType(Of PLCControl.clsPLC)(plc)
        Assert.Same(plc, UtilityMgr.GetCustomData("PLCOBJECT"))
        ' Each opening sends BAD to the hardware manager and then to the PLC, and OK sends RESET.
        ' Open closed the second dialog without OK, so no RESET follows its BAD. Splitting on CR
        ' and LF with empty entries removed treats each CRLF as one break.
        Assert.Equal({"HardwareManager: BAD", "clsPLC: BAD", "HardwareManager: RESET", "clsPLC: RESET",
                      "HardwareManager: BAD", "clsPLC: BAD"}, out.Split({vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    <Fact>
    Public Sub EnglishLinkFollowsLanguageAndShowsWhenDatabaseIsDown()
        Dim linkShown = Function(form As frmErrorMessage)
                            Dim visible As Boolean
                            Open(form, Sub() form.RaiseError("x"), Sub() visible = Find(form, "lblEng").Visible)
                            Return visible
                        End Function
        ' With the shipped settings alone the English link is hidden; Language=DEU shows it.
        Assert.False(linkShown(New frmErrorMessage))
        WriteData("[Global]", "Language=DEU")
        Assert.True(linkShown(New frmErrorMessage))
        WriteData("[Global]", "Language=ENG")
        Dim dialog As New frmErrorMessage
        File.Delete(DataFile)
        Dim shown As Boolean
        Assert.Equal("", Signals(Sub() shown = linkShown(dialog)))
        Assert.True(shown)
    End Sub

    <Fact>
    Public Sub OkSendsResetLogsAtTopKeepsHundredAndCloses()
        Dim dialog As New frmErrorMessage
        Dim log As ListBox = CType(dialog.ErrorLog, ListBox)
        ' One hundred entries fill the log to its cap, so the new entry has to push the last one
        ' out.
        For i As Integer = 1 To 100
            log.Items.Add("old" & i)
        Next
        ' Cleared first, so the checks after OK prove that OK sets it from EnableErrorLogFile: the
        ' shipped settings give True, and "no" gives False.
        FFApplication.EnableTextLogging = False
        Dim out As String = Signals(Sub() Open(dialog, Sub() dialog.RaiseError("Jam" & vbCrLf & "at feeder", "SN1"),
             Sub()
                 Click(dialog, "btOK")
                 Assert.False(dialog.Visible)
             End Sub))
        Assert.Contains("HardwareManager: RESET", out)
        Assert.Equal(100, log.Items.Count)
        ' The new entry goes to index 0 as the serial, a space and the message with its line break
        ' removed, so "Jam" & vbCrLf & "at feeder" becomes "Jamat feeder". old1 moves to index 1,
        ' old99 ends at index 99, and old100 is dropped.
        Assert.Equal("SN1 Jamat feeder", log.Items(0))
        Assert.Equal("old99", log.Items(99))
        Assert.True(FFApplication.EnableTextLogging)
        WriteData("[Global]", "EnableErrorLogFile=no")
        Open(dialog, Sub() dialog.RaiseError("Jam"), Sub() Click(dialog, "btOK"))
        Assert.False(FFApplication.EnableTextLogging)
    End Sub

    <Fact>
    Public Sub EnglishLinkGrowsAndShowsEnglishTextOfLastNumber()
        WriteData("[Global]", "Language=DEU", "[Message]", "7=Lokal", "[English]", "7=Local")
        Dim dialog As New frmErrorMessage
        Open(dialog, Sub() dialog.RaiseError(7),
             Sub()
                 Dim height As Integer = dialog.Height
                 Dim link As LinkLabel = CType(Find(dialog, "lblEng"), LinkLabel)
                 ' LinkLabel has no public method for raising a click, so the protected
                 ' OnLinkClicked is called through reflection. It fires LinkClicked as a user's
                 ' click would.
                 link.GetType().GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                     Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
                 Assert.True(dialog.Height > height)
                 Assert.True(Find(dialog, "lblEngErrorMsg").Visible)
                 ' The English panel shows the [English] text of the last error number raised,
                 ' here 7.
                 Assert.Equal("Local", Find(dialog, "lblEngErrorMsg").Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub DetailsShowSplitTextOrSerialAndMessageFoldCopyAndClear()
        Dim dialog As New frmErrorMessage
        Dim details As RichTextBox = CType(Find(dialog, "txtDetails"), RichTextBox)
        ' Set on the shared DBContext before opening. The details box then shows the parts split
        ' at " | ", one per line.
        FFApplication.GetDBContext.SetDetailErrorLogging = "step 1 | step 2"
        Open(dialog, Sub() dialog.RaiseError("Jam", "SN1"),
             Sub()
                 Dim height As Integer = dialog.Height
                 Click(dialog, "btnDetails")
                 Assert.True(dialog.Height > height)
                 Assert.True(details.Visible)
                 Assert.Equal({"step 1", "step 2"}, details.Text.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries))
                 Assert.Equal("Copy", details.ContextMenuStrip.Items(0).Text)
                 details.ContextMenuStrip.Items(0).PerformClick()
                 Assert.Equal(details.Text, Clipboard.GetText())
                 Click(dialog, "btnDetails")
                 ' A second click folds the details away and returns the dialog to its earlier
                 ' height.
                 Assert.Equal(height, dialog.Height)
                 Assert.False(details.Visible)
             End Sub)
        ' Closing the dialog cleared the context's detail text. The next opening therefore has
        ' none, and the details fall back to the serial and the message, one per line.
        Assert.Equal("", FFApplication.GetDBContext.GetDetailErrorLogging)
        Open(dialog, Sub() dialog.RaiseError("Jam", "SN1"),
             Sub()
                 Click(dialog, "btnDetails")
                 Assert.Equal({"SN1", "Jam"}, details.Text.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries))
             End Sub)
    End Sub

    <Fact>
    Public Sub ErrorLogAssignedByHostGetsTheEntries()
        Dim host As FlexFlow.ffInterfaces.IFFErrorMessageForm = ErrorMessageFormLoader.GetErrorMessageForm()
        Dim log As New ListBox
        ' A list that the host assigns through ErrorLog receives the entries, written as the
        ' serial, a space and the message.
        host.ErrorLog = log
        Open(CType(host, Form), Sub() host.RaiseError("Jam", "SN1"), Sub() Click(CType(host, Form), "btOK"))
        Assert.Equal({"SN1 Jam"}, log.Items.Cast(Of String)())
    End Sub
End Class
