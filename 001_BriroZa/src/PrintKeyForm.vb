' Lets a user obtain, store and check an API key kept in an INI file, under section "BriroZa" and
' key "APIKey", at the path from getIniFilePath. Load, Quit and Validate each read the key into a
' 33-character buffer of nulls and trim the unused nulls. Generate posts the typed credentials to
' a web endpoint and writes a returned key back to the same file. Quit and Validate treat a key as
' present only when it is exactly 32 characters long. Quit uses that test to choose between
' exiting the application and opening SettingsForm.
Imports System.Text
Imports System.Net

Public Class PrintKeyForm
    ''' <summary>
    ''' These use the ANSI entry points; in a Declare, a ByVal String is passed as a buffer the
    ''' function fills, which is how the stored key comes back.
    ''' </summary>
    Declare Function GetPrivateProfileString Lib "kernel32" _
    Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String,
    ByVal lpKeyName As String, ByVal lpDefault As String,
    ByVal lpRetunedString As String, ByVal nSize As Integer,
    ByVal lpFileName As String) As Integer

    Declare Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileIntA" (
    ByVal lpApplicationName As String,
    ByVal lpKeyName As String,
    ByVal lpDefault As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Its return value is ignored by the one caller below.
    ''' </summary>
    Declare Function WritePrivateProfileString Lib "Kernel32" Alias "WritePrivateProfileStringA" (
    ByVal lpAppName As String, ByVal lpKeyName As String,
    ByVal lpValue As String, ByVal lpFileName As String) As Long

    Private Sub PrintKeyForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim AppPath As String = getIniFilePath()
        ' The credential boxes always start empty; only the key is read from the INI file.
        Dim Username_Value As String = ""
        Dim CompanyNumber_Value As String = ""
        Dim Password_Value As String = ""

        txtLogin.Text = Username_Value
        txtCompany.Text = CompanyNumber_Value
        txtPassword.Text = Password_Value
        txtPassword2.Text = Password_Value
        ' Size 33 allows 32 key characters plus the terminating null, so a longer stored value
        ' comes back cut to its first 32 characters.
        Dim APIKey_Value As String = New String(vbNullChar, 33)
        Dim Section_Name As String = "BriroZa"
        Dim Key_Name As String = "APIKey"
        Dim Default_Value As String = ""
        GetPrivateProfileString(Section_Name,
                             Key_Name,
                             Default_Value,
                             APIKey_Value,
                             33,
                             AppPath)
        ' When the key or file is absent, the empty default is copied, so after trimming the
        ' length is 0.
        APIKey_Value = APIKey_Value.TrimEnd(vbNullChar)

        If APIKey_Value.Length = 0 Then
            txtAPIKey.Text = ""
        Else
            txtAPIKey.Text = APIKey_Value
        End If

    End Sub

    Private Sub btnQuit_Click(sender As Object, e As EventArgs) Handles btnQuit.Click
        Dim AppPath As String = getIniFilePath()
        Dim APIKey_Value As String = New String(vbNullChar, 33)
        Dim Section_Name As String = "BriroZa"
        Dim Key_Name As String = "APIKey"
        Dim Default_Value As String = ""
        GetPrivateProfileString(Section_Name,
                             Key_Name,
                             Default_Value,
                             APIKey_Value,
                             33,
                             AppPath)
        APIKey_Value = APIKey_Value.TrimEnd(vbNullChar)
        ' A key of 31 characters exits the application, and one of exactly 32 opens SettingsForm.
        ' A longer stored value is cut to 32 by the buffer and so also opens it.
        If APIKey_Value.Length <> 32 Then
            Application.Exit()
        Else
            Dim sf As SettingsForm = New SettingsForm
            sf.Show()
            ' The settings form is shown before this one closes, so the next window exists first.
            Me.Close()
        End If
    End Sub

    Private Sub GenKey_Click(sender As Object, e As EventArgs) Handles GenKey.Click
        Dim LoginValue As String = txtLogin.Text
        Dim CompanyValue As String = txtCompany.Text
        Dim PasswordValue As String = txtPassword.Text
        Dim PasswordValue2 As String = txtPassword2.Text
        ' Or does not short-circuit, so all four lengths are checked; one empty box is enough to
        ' show the prompt.
        If LoginValue.Length = 0 Or _
           CompanyValue.Length = 0 Or _
           PasswordValue.Length = 0 Or _
           PasswordValue2.Length = 0 Then
            Dim Msg As String = "Please fill out:" & vbCrLf &
                                "SELNORA Username, SELNORA Company Number, " & vbCrLf
            Msg += "Password and Re-enter Password fields" & vbCrLf
            Msg += "To generate a new authorization key"
            MsgBox(Msg,
                   MsgBoxStyle.Information,
                   "SELNORA Printer")
        Else
            If PasswordValue <> PasswordValue2 Then
                Dim Msg As String = "Password and Re-enter Password do not match"
                MsgBox(Msg,
                       MsgBoxStyle.Information,
                       "SELNORA Printer")
            Else
                ' UploadValues sends these pairs as a form-encoded POST body.
                Dim data As New Specialized.NameValueCollection
                data.Add("username", LoginValue)
                data.Add("company", CompanyValue)
                data.Add("password", PasswordValue)
                data.Add("operation", "genprintkey")

                Dim bURL As String = "https://api.fax-gateway.example/httpsfax.php"
                Dim client As New WebClient
                Dim strResponse As String
                ' A network failure or an HTTP error status raises a WebException, whose message is
                ' then shown as the error below.
                Try
                    Dim arrResponse() As Byte = client.UploadValues(bURL, data)
                    strResponse = System.Text.Encoding.UTF8.GetString(arrResponse)
                Catch ex As WebException
                    ' The exception text takes the place of the response, so it reaches the error
                    ' message below unless it happens to start with "PC: ".
                    strResponse = ex.Message
                End Try

                ' Like matches only a response that begins exactly with "PC: ". For "PC: abc123",
                ' Split on ":" gives "PC" and " abc123", and LTrim leaves "abc123". If the key
                ' itself held a colon, only the part before that colon would be kept. Trailing
                ' spaces or line breaks are not removed.
                If strResponse Like "PC: *" Then
                    Dim delimiter As String = ":"
                    Dim sArray() As String
                    Dim splitKey As String
                    sArray = Split(strResponse, delimiter)
                    splitKey = sArray(1)
                    splitKey = LTrim(splitKey)
                    Dim AppPath As String = getIniFilePath()
                    Dim Section_Name As String = "BriroZa"
                    Dim Key_Name As String = "APIKey"
                    ' This is the same section and key that the other handlers read, so Validate
                    ' and Quit see the new key right away.
                    WritePrivateProfileString(Section_Name, Key_Name, splitKey, AppPath)
                    txtAPIKey.Text = splitKey
                    Dim Msg As String = "API Key Successfully Generated" & vbCrLf
                    Msg += "Click 'Validate Key' to validate or Quit to continue"
                    MsgBox(Msg,
                           MsgBoxStyle.Information,
                           "SELNORA Printer")
                Else
                    Dim Msg As String = "An error occurred while attempting" & vbCrLf
                    Msg += "to generate the key as follows:" & vbCrLf & vbCrLf
                    Msg += strResponse
                    MsgBox(Msg,
                           MsgBoxStyle.Information,
                           "SELNORA Printer")
                End If

            End If
        End If

    End Sub

    Private Sub AuthKey_Click(sender As Object, e As EventArgs) Handles AuthKey.Click
        Dim AppPath As String = getIniFilePath()
        Dim APIKey_Value As String = New String(vbNullChar, 33)
        Dim Section_Name As String = "BriroZa"
        Dim Key_Name As String = "APIKey"
        Dim Default_Value As String = ""
        GetPrivateProfileString(Section_Name,
                             Key_Name,
                             Default_Value,
                             APIKey_Value,
                             33,
                             AppPath)
        APIKey_Value = APIKey_Value.TrimEnd(vbNullChar)
        ' This is the same length-32 test that Quit uses, so a key Quit would reject is never sent
        ' for validation.
        If APIKey_Value.Length <> 32 Then
            Dim Msg As String = "No Key Found. Please enter your SELNORA Username, Company and Password" & vbCrLf
            Msg += "into the form and click 'Generate Key' to generate a key to validate."
            MsgBox(Msg,
                   MsgBoxStyle.Information,
                   "SELNORA Printer")
        Else
            Dim ValidationResults() As String
            Try
                ' The result is read by position: element 0 is a code, with "1" for valid and "2"
                ' for invalid, and any other code shows element 1 as the error text.
                ValidationResults = validateAPIKey(APIKey_Value)
            Catch ex As WebException
                ' A network failure is shaped like an error result, so it follows the same path as
                ' any other failure.
                ValidationResults = {"3", ex.Message}
            End Try

            If String.Equals(ValidationResults(0), "1") Then
                Dim Msg As String = "Key is valid. Please click the 'Quit'" & vbCrLf
                Msg += "button to continue."
                MsgBox(Msg,
                       MsgBoxStyle.Information,
                       "SELNORA Printer")
            ElseIf String.Equals(ValidationResults(0), "2") Then
                Dim Msg As String = "Key is not valid. Please enter your SELNORA Username, Company and "
                Msg += "Password into the form and click 'Generate Key' to generate a new key."
                MsgBox(Msg,
                       MsgBoxStyle.Information,
                       "SELNORA Printer")
            Else
                ' Any code other than "1" or "2" needs a second element here, or the index is out
                ' of range.
                Dim FoundError As String = ValidationResults(1)
                Dim Msg As String = "An error occurred while attempting" & vbCrLf
                Msg += "to validate the key as follows:" & vbCrLf & vbCrLf
                Msg += FoundError
                MsgBox(Msg,
                       MsgBoxStyle.Information,
                       "SELNORA Printer")
            End If

        End If

    End Sub
End Class
