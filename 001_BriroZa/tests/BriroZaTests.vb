Imports System.IO
Imports System.Reflection
Imports BriroZa

''' <summary>
''' Drives the program's windows as a user does, under the stand-ins that stubs/run starts: the
''' profile calls, the fax service (its accounts in stubs/accounts.json) and a screen. Each test
''' has a settings file of its own.
''' </summary>
Public Class BriroZaTests
    Implements IDisposable

    ''' <summary>
    ''' Well-formed like an issued key, 32 letters and digits, yet one the service reports as not
    ''' valid.
    ''' </summary>
    Private Const OtherKey As String = "AbCdEfGhIjKlMnOpQrStUvWxYz012345"

    Public Sub New()
        ' xUnit builds a new instance for each test, so each test points XDG_DATA_HOME at a fresh
        ' random folder under the temp path, removed with its contents in Dispose.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Environment.GetEnvironmentVariable("XDG_DATA_HOME"), True)
    End Sub

    Private Shared Function Settings() As String
        Dim AppPath As String = getIniFilePath()
        ' A missing file reads as empty, so comparing with "" shows that a step wrote nothing at
        ' all.
        Return If(File.Exists(AppPath), File.ReadAllText(AppPath), "")
    End Function

    Private Shared Sub StoreKey(ByVal Key As String)
        ' Replaces the whole file, so earlier settings are gone and only this key is stored.
        File.WriteAllText(getIniFilePath(), "[BriroZa]" & vbCrLf & "APIKey=" & Key & vbCrLf)
    End Sub

    Private Shared Function Field(ByVal Form As Form, ByVal Name As String) As Control
        ' Searches nested controls too; a name with no match throws IndexOutOfRangeException
        ' rather than returning Nothing.
        Return Form.Controls.Find(Name, True)(0)
    End Function

    ''' <summary>Does the step and returns the text of the message box that it shows, closed.</summary>
    Private Shared Function Message(ByVal [Step] As Action) As String
        Dim Text As String = Nothing
        ' The message box is modal, so Step blocks until it closes; this Windows Forms timer ticks
        ' on the UI thread inside the box's message loop, finds the box by type name, reads its
        ' private text by reflection and closes it, letting Step return. Text stays Nothing when
        ' no box appears.
        Dim Timer As New Timer With {.Interval = 100}
        AddHandler Timer.Tick,
            Sub()
                Dim Box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                If Box IsNot Nothing Then
                    Text = CStr(Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box))
                    Box.Close()
                End If
            End Sub
        Timer.Start()
        Try
            [Step]()
        Finally
            ' Stopped in Finally so a step that throws leaves no timer closing boxes in later
            ' steps.
            Timer.Stop()
        End Try
        Return Text
    End Function

    Private Shared Function Click(ByVal Form As Form, ByVal Name As String) As String
        Return Message(Sub() CType(Field(Form, Name), Button).PerformClick())
    End Function

    ''' <summary>Does the step with the fax service out of reach: requests go through a closed port.</summary>
    Private Shared Sub Offline(ByVal [Step] As Action)
        ' The default proxy is process-wide, so it is restored in Finally to keep the failure to
        ' this step.
        Dim Proxy As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:9")
        Try
            [Step]()
        Finally
            Net.WebRequest.DefaultWebProxy = Proxy
        End Try
    End Sub

    Private Shared Function Generate(ByVal Login As String, ByVal Company As String, ByVal Password As String, ByVal Password2 As String) As String
        Using Form As New PrintKeyForm
            Form.Show()
            Field(Form, "txtLogin").Text = Login
            Field(Form, "txtCompany").Text = Company
            Field(Form, "txtPassword").Text = Password
            Field(Form, "txtPassword2").Text = Password2
            ' The click comes first so the key box is read after the reply; an empty part after
            ' "|" means no key was shown, and a step with no box yields just "|" because Nothing
            ' concatenates as empty.
            Return Click(Form, "GenKey") & "|" & Field(Form, "txtAPIKey").Text
        End Using
    End Function

    Private Shared Function Validate() As String
        Using Form As New PrintKeyForm
            Form.Show()
            Return Click(Form, "AuthKey")
        End Using
    End Function

    ''' <summary>
    ''' Runs the program as its start does. At each tick of a timer the next step gets the windows
    ''' open then; once the steps are done, the windows still open are closed.
    ''' </summary>
    Private Shared Sub RunProgram(ByVal ParamArray Steps() As Action(Of List(Of Form)))
        Dim Pending As New Queue(Of Action(Of List(Of Form)))(Steps)
        Dim Timer As New Timer With {.Interval = 300}
        AddHandler Timer.Tick,
            Sub()
                ' Stopping first keeps a step that blocks on a modal box from being entered again
                ' by later ticks; Message's own 100 ms timer closes that box meanwhile.
                Timer.Stop()
                Dim Open As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()
                If Pending.Count > 0 Then
                    Pending.Dequeue()(Open)
                Else
                    ' Closing every open form lets Run return; a step that ends the program
                    ' returns it earlier, so queued steps then never run.
                    Open.ForEach(Sub(f) f.Close())
                End If
                Timer.Start()
            End Sub
        Timer.Start()
        Call New Global.BriroZa.My.MyApplication().Run(New String() {})
        Timer.Stop()
    End Sub

    <Fact>
    Public Sub StartOpensTheApiKeyWindowShowingTheStoredKey()
        Dim Seen As New List(Of String)
        Dim Look As Action(Of List(Of Form)) =
            Sub(Open) Seen.Add(String.Join(",", Open.Select(Function(f) f.Name)) & ":" & Field(Open(0), "txtAPIKey").Text)

        ' The first run has no settings file and shows an empty key; after StoreKey the second
        ' shows OtherKey, and both times only the key window is open.
        RunProgram(Look)
        StoreKey(OtherKey)
        RunProgram(Look)

        Assert.Equal({"PrintKeyForm:", "PrintKeyForm:" & OtherKey}, Seen)
    End Sub

    <Fact>
    Public Sub GenerateKeyTellsOfEmptyFieldsAndUnequalPasswords()
        ' A blank Company field is named in the message and unequal passwords give no key; neither
        ' writes the file.
        Assert.StartsWith("Please fill out:", Generate("alice", "", "alice-pass", "alice-pass"))
        Assert.Equal("Password and Re-enter Password do not match|", Generate("alice", "1001", "alice-pass", "other"))
        Assert.Equal("", Settings())
    End Sub

    <Fact>
    Public Sub GenerateKeyStoresAndShowsTheIssuedKey()
        ' An issued key is letters and digits only, so splitting on "|" gives exactly the message
        ' and the key.
        Dim Answer() As String = Generate("alice", "1001", "alice-pass", "alice-pass").Split("|"c)

        Assert.StartsWith("API Key Successfully Generated", Answer(0))
        Assert.Matches("^[A-Za-z0-9]{32}$", Answer(1))
        Assert.Contains("APIKey=" & Answer(1), Settings())
    End Sub

    <Fact>
    Public Sub GenerateKeyShowsTheServicesReplyForAWrongPasswordOrTheFailureToReachIt()
        Dim Answer As String = Generate("alice", "1001", "wrong", "wrong")

        ' A wrong password brings the service's reply, starting "ERR: ", after the fixed prefix;
        ' an unreachable service gives the same prefix, and neither shows or stores a key.
        Assert.Contains("to generate the key as follows:" & vbCrLf & vbCrLf & "ERR: ", Answer)
        Assert.EndsWith("|", Answer)
        Offline(Sub() Answer = Generate("alice", "1001", "alice-pass", "alice-pass"))
        Assert.Contains("to generate the key as follows:", Answer)
        Assert.EndsWith("|", Answer)
        Assert.Equal("", Settings())
    End Sub

    <Fact>
    Public Sub ValidateKeyTellsMissingValidInvalidAndMalformedKeys()
        ' One settings file throughout: no key yet, then the issued key, then OtherKey, then 32
        ' dashes, which the service answers with an error reply, and last no service at all.
        Assert.StartsWith("No Key Found.", Validate())

        Generate("alice", "1001", "alice-pass", "alice-pass")
        Assert.StartsWith("Key is valid.", Validate())

        StoreKey(OtherKey)
        Assert.StartsWith("Key is not valid.", Validate())

        StoreKey(New String("-"c, 32))
        Assert.Contains("to validate the key as follows:" & vbCrLf & vbCrLf & "ERR: ", Validate())
        Offline(Sub() Assert.Contains("to validate the key as follows:", Validate()))
    End Sub

    <Fact>
    Public Sub QuitWithAKeyOpensTheSettingsWindowAndClosesTheApiKeyWindow()
        Generate("alice", "1001", "alice-pass", "alice-pass")
        Dim Seen As String = Nothing

        ' The first tick quits with a stored key; the second sees which windows are left open.
        RunProgram(Sub(Open) Click(Open(0), "btnQuit"),
                   Sub(Open) Seen = String.Join(",", Open.Select(Function(f) f.Name)))

        Assert.Equal("SettingsForm", Seen)
    End Sub

    <Fact>
    Public Sub QuitWithoutAKeyEndsTheProgram()
        Dim Seen As String = Nothing

        RunProgram(Sub(Open) Click(Open(0), "btnQuit"),
                   Sub(Open) Seen = String.Join(",", Open.Select(Function(f) f.Name)))

        ' With no key the program ends after the first step, so the second never runs and Seen
        ' stays Nothing.
        Assert.Null(Seen)
    End Sub

    <Fact>
    Public Sub SettingsWindowShowsTheAccountAndSavesTheSettings()
        Generate("bob", "1002", "bob-pass", "bob-pass")
        Using Form As New SettingsForm
            Form.Show()
            ' The account's e-mail address and its single tag come from the fax service for the
            ' key Generate stored.
            Assert.Equal("bob@example.org", Field(Form, "chkNotify").Text)
            Assert.Equal({"201"}, CType(Field(Form, "cmbTagNumber"), ComboBox).Items.Cast(Of String)())

            CType(Field(Form, "chkNotify"), CheckBox).Checked = True
            CType(Field(Form, "cmbTagNumber"), ComboBox).SelectedIndex = 0
            Field(Form, "txtFaxNo").Text = "555.123.4567"
            Field(Form, "txtRecipName").Text = "Ann ""Annie"" O'Neil"
            Field(Form, "txtCoverName").Text = "Cover"
            Field(Form, "txtCoverRegarding").Text = "Invoice"
            Field(Form, "txtCoverText").Text = "Please see the invoice."
            Assert.Equal("Settings Successfully Saved", Click(Form, "btnSave"))
            Assert.Equal("(555) 123-4567", Field(Form, "txtFaxNo").Text)
        End Using

        ' Reads the raw file; relies on faxno being written just before recipname and on each new
        ' key being added after the last.
        Assert.Contains("faxno=5551234567" & vbCrLf & "recipname=Ann Annie ONeil" & vbCrLf, Settings())
        Using Form As New SettingsForm
            Form.Show()
            Assert.True(CType(Field(Form, "chkNotify"), CheckBox).Checked)
            ' chkUseCover was never checked, so it was saved as "0" and reloads unchecked.
            Assert.False(CType(Field(Form, "chkUseCover"), CheckBox).Checked)
            Assert.Equal({"201", "(555) 123-4567", "Ann Annie ONeil", "Cover", "Invoice", "Please see the invoice."},
                         {"cmbTagNumber", "txtFaxNo", "txtRecipName", "txtCoverName", "txtCoverRegarding", "txtCoverText"}.Select(Function(n) Field(Form, n).Text))
        End Using
        Offline(Sub()
                    Using Form As New SettingsForm
                        ' Show raises Load, which shows the error box, so Show runs inside
                        ' Message; the stored number still loads since the file is read after that
                        ' error.
                        Assert.Contains("to get the fax tag numbers as follows:", Message(AddressOf Form.Show))
                        Assert.Equal("(555) 123-4567", Field(Form, "txtFaxNo").Text)
                    End Using
                End Sub)
    End Sub

    <Fact>
    Public Sub SettingsWindowRefusesAShortFaxNumber()
        Generate("bob", "1002", "bob-pass", "bob-pass")
        Using Form As New SettingsForm
            Form.Show()
            ' Seven digits, below the ten-digit minimum; the refusal leaves the file holding only
            ' the key.
            Field(Form, "txtFaxNo").Text = "555-1234"
            Assert.Equal("Please enter a fax number of at least ten digits", Click(Form, "btnSave"))
        End Using

        Assert.DoesNotContain("faxno", Settings())
    End Sub
End Class
