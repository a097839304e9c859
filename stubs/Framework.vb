' Stand-ins for the station framework and its database: settings and message texts come from
' StationData.ini beside the starting program, read on each call; the error file is Error.log there.
Imports System.IO

Namespace FlexFlow
    Public NotInheritable Class ConfigurationMgr
        Friend Shared ReadOnly DataFile As String = UtilityMgr.BesideProgram("StationData.ini")

        ' The value of key in [section], or Nothing when the file, the section or the key is missing.
        Private Shared Function Lookup(ByVal section As String, ByVal key As String) As String
            If Not File.Exists(DataFile) Then Return Nothing
            Dim current As String = ""
            For Each line As String In File.ReadAllLines(DataFile)
                Dim at As Integer = line.IndexOf("="c)
                If line.Trim().StartsWith("[") Then
                    current = line.Trim().Trim("["c, "]"c)
                ElseIf at > 0 AndAlso String.Equals(current, section, StringComparison.OrdinalIgnoreCase) _
                    AndAlso String.Equals(line.Substring(0, at).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                    Return line.Substring(at + 1)
                End If
            Next
            Return Nothing
        End Function

        Public Shared Function GetStationConfigSetting(ByVal name As String) As String
            Return Lookup("Station", name)
        End Function

        ' whenMissing is returned when the setting is not there.
        Public Shared Function GetStationConfigSetting(ByVal name As String, ByVal whenMissing As String) As String
            Return If(Lookup("Station", name), whenMissing)
        End Function

        Public Shared Function GetGlobalSetting(ByVal name As String) As String
            Return Lookup("Global", name)
        End Function

        Public Shared Function GetMessageFromCode(ByVal code As Integer) As String
            Return Lookup("Message", code.ToString())
        End Function

        Public Shared Function GetEnglishMessageFromCode(ByVal code As Integer) As String
            Return Lookup("English", code.ToString())
        End Function

        Public Shared Function GetLabelTextFromCode(ByVal code As Integer) As String
            Return Lookup("Label", code.ToString())
        End Function
    End Class

    Public NotInheritable Class FFApplication
        Private Shared ReadOnly m_Context As New DBContext

        Public Shared Property EnableTextLogging As Boolean

        ' The database is up when the data file can be read.
        Public Shared Function GetDBConnStatus() As Boolean
            Try
                File.OpenRead(ConfigurationMgr.DataFile).Dispose()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Shared Function GetDBContext() As DBContext
            Return m_Context
        End Function
    End Class

    Public Class DBContext
        Private m_DetailErrorLogging As String = ""

        Public ReadOnly Property GetDetailErrorLogging As String
            Get
                Return m_DetailErrorLogging
            End Get
        End Property

        Public WriteOnly Property SetDetailErrorLogging As String
            Set(ByVal value As String)
                m_DetailErrorLogging = value
            End Set
        End Property
    End Class

    Public NotInheritable Class UtilityMgr
        Private Shared ReadOnly m_CustomData As New Dictionary(Of String, Object)

        Friend Shared Function BesideProgram(ByVal fileName As String) As String
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, fileName)
        End Function

        Public Shared Sub AddCustomData(ByVal key As String, ByVal value As Object)
            m_CustomData(key) = value
        End Sub

        Public Shared Function GetCustomData(ByVal key As String) As Object
            Dim value As Object = Nothing
            m_CustomData.TryGetValue(key, value)
            Return value
        End Function

        Public Shared Sub WriteErrorFile(ByVal text As String)
            File.AppendAllText(BesideProgram("Error.log"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & text & Environment.NewLine)
        End Sub
    End Class

    Public Class FFException
        Inherits Exception

        Public Property ErrorCode As Integer
        Public Property AlternateMessage As String

        Public Sub New(ByVal errorCode As Integer, ByVal alternateMessage As String)
            MyBase.New(alternateMessage)
            Me.ErrorCode = errorCode
            Me.AlternateMessage = alternateMessage
        End Sub
    End Class
End Namespace
