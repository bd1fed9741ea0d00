' Shared application-wide context: fixed name and version strings built from the major, minor and
' patch constants, a status-bar setter that writes into the main window (which MyAppForms.MainForm
' creates on first access), and exception helpers. Each helper logs through LogHelper first and
' then shows a dialog, falling back to a plain MsgBox if logging or displaying fails.
Imports AlreLor.ApplicationBuildingBlocks.Configuration
Imports System.Configuration
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports AlreLor.ApplicationBuildingBlocks
Imports DevExpress.LookAndFeel

Public Class MyAppContext
    Public Shared m_ConfigurationMenager As AlreLor.ApplicationBuildingBlocks.Configuration.ConfigurationMenager = Nothing

    Public Shared ReadOnly Property ApplicationName As String
        Get
            Return "Ultimate Maps Downloader"
        End Get
    End Property

    Public Shared ReadOnly Property ApplicationCodeName As String
        Get
            Return "UMD"
        End Get
    End Property

    Public Shared ReadOnly Property ApplicationNameAndVersion As String
        Get
            ' With the constants below this gives "Ultimate Maps Downloader 4.7.2".
            Return ApplicationName + " " + ApplicationVersion
        End Get
    End Property

    Public Shared ReadOnly Property ApplicationVersion As String
        Get
            Return ApplicationVersionMajor & "." & ApplicationVersionMinor & "." & ApplicationVersionPatch
        End Get
    End Property

    Public Shared ReadOnly Property ApplicationVersionShort As String
        Get
            ' Drops the patch number, e.g. "4.7".
            Return ApplicationVersionMajor & "." & ApplicationVersionMinor
        End Get
    End Property


    Public Shared ReadOnly Property ApplicationVersionMajor As Integer
        Get
            Return 4
        End Get
    End Property

    Public Shared ReadOnly Property ApplicationVersionMinor As Integer
        Get
            Return 7
        End Get
    End Property

    Public Shared ReadOnly Property ApplicationVersionPatch As Integer
        Get
            Return 2
        End Get
    End Property

    Public Shared ReadOnly Property TrialPeriod As Integer
        Get
            Return 15
        End Get
    End Property


    Public Shared WriteOnly Property StatusBarText As String
        Set(ByVal value As String)
            ' ImageIndex 1 is set on every update, so each new status text gets the same icon.
            MyAppForms.MainForm.lblStatusBarText.Caption = value
            MyAppForms.MainForm.lblStatusBarText.ImageIndex = 1
            ' DoEvents lets the label repaint before the caller carries on with blocking work; the
            ' wait cursor is then left for that work.
            Application.DoEvents()

            Cursor.Current = Cursors.WaitCursor
        End Set
    End Property

    Public Shared Sub HandleException(ByRef exc As Exception)
        Try
            LogHelper.LogException(exc)

            Dim Message As String = ""

            ' With a debugger attached the full ToString text, including the stack trace, is
            ' shown; otherwise users see only the message.
            If Debugger.IsAttached Then
                Message = exc.ToString
            Else
                Message = exc.Message
            End If
            Helpers.ShowError(Message, "An ERROR has occurred (Ultimate Maps Downloader)")
        Catch
            ' Reached if logging or the error dialog itself throws, so the exception is still
            ' reported as raw text.
            MsgBox(exc.ToString)
        End Try
    End Sub

    Public Shared Sub HandleWarningException(ByRef exc As Exception)
        Try
            LogHelper.Log.Warn(exc)

            Dim Message As String = ""

            If Debugger.IsAttached Then
                Message = exc.ToString
            Else
                Message = exc.Message
            End If
            Helpers.ShowWarning(Message, "Warning - Ultimate Maps Downloader")
        Catch
            MsgBox(exc.ToString)
        End Try
    End Sub

    Public Shared Sub HandleDebugException(ByRef exc As Exception)
        ' Logged before the Try, so it happens whether or not a debugger is attached, and a
        ' failure here is not caught by the fallback below.
        LogHelper.Log.Debug(exc)

        Try
            ' Outside a debugger, debug exceptions are only logged and never shown to the user.
            If Not Debugger.IsAttached Then Exit Sub

            Dim Message As String = ""

            If Debugger.IsAttached Then
                Message = exc.ToString
            Else
                Message = exc.Message
            End If
            Helpers.ShowWarning("DEBUG: " & Message, "Warning - Ultimate Maps Downloader")
        Catch
            MsgBox(exc.ToString)
        End Try
    End Sub

    Public Shared Sub LogInfo(ByVal log As String)
        LogHelper.Log.Info(log)
    End Sub

End Class
