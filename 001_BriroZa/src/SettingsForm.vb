''' <summary>
''' Edits the fax options kept in section BriroZa of the settings file. Loading uses the stored API
''' key to ask the fax service for the account's e-mail address, which becomes the notify checkbox
''' caption, and for its fax tag numbers. It then fills every control from the stored values; a
''' service error reply or a WebException is shown in a message box and leaves the tag list empty.
''' Saving checks the fax number, normalizes the values and writes each key back to the section
''' ReadSetting reads, so a reopened form shows what was saved.
''' </summary>
Public Class SettingsForm
    Private Sub SettingsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' 33 characters leaves room for a 32-character key plus the terminating null that the
        ' profile call writes; the key is read first because both service calls need it.
        Dim APIKey_Value As String = ReadSetting("APIKey", 33)

        Dim TagNumbers() As String
        Try
            chkNotify.Text = getEmailAddress(APIKey_Value)
            TagNumbers = getFaxTagNumbers(APIKey_Value)
        Catch ex As Net.WebException
            ' A WebException is put into the same two-element shape as the service's own error
            ' reply, element 0 "2" and element 1 the text, so the one branch below reports both;
            ' other exceptions are not caught here.
            TagNumbers = {"2", ex.Message}
        End Try
        If String.Equals(TagNumbers(0), "2") Then
            Dim Msg As String = "An error occurred while attempting" & vbCrLf
            Msg += "to get the fax tag numbers as follows:" & vbCrLf & vbCrLf
            Msg += TagNumbers(1)
            MsgBox(Msg,
                   MsgBoxStyle.Information,
                   "SELNORA Printer")
        Else
            ' Element 1 holds one tag per line; CRLF is listed before LF so Windows line ends
            ' split whole, and RemoveEmptyEntries drops blank lines such as a trailing break.
            cmbTagNumber.Items.AddRange(TagNumbers(1).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries))
        End If

        usenotify = ReadSetting("usenotify", 255)
        tagnumber = ReadSetting("tagnumber", 255)
        usecover = ReadSetting("usecover", 255)
        faxno = ReadSetting("faxno", 255)
        recipname = ReadSetting("recipname", 255)
        covername = ReadSetting("covername", 255)
        coverregarding = ReadSetting("coverregarding", 255)
        covertext = ReadSetting("covertext", 1024)

        ' Flags are stored as "1" or "0"; any other value, including a missing key read as empty,
        ' leaves the box unchecked.
        chkNotify.Checked = String.Equals(usenotify, "1")
        cmbTagNumber.SelectedItem = tagnumber
        txtFaxNo.Text = faxno
        ' The file holds digits only, so a number of ten or more digits is shown formatted, e.g.
        ' 5551234567 becomes (555) 123-4567; shorter ones are shown as stored.
        If formatDigitsOnly(faxno).Length >= 10 Then
            txtFaxNo.Text = formatPhoneString(faxno)
        End If
        txtRecipName.Text = recipname
        chkUseCover.Checked = String.Equals(usecover, "1")
        txtCoverName.Text = covername
        txtCoverRegarding.Text = coverregarding
        txtCoverText.Text = covertext
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' An empty box passes and saves an empty number; otherwise ten digits are needed, so
        ' "555-1234" with seven is refused and nothing is written.
        If txtFaxNo.Text.Length > 0 And formatDigitsOnly(txtFaxNo.Text).Length < 10 Then
            Dim Msg As String = "Please enter a fax number of at least ten digits"
            MsgBox(Msg,
                   MsgBoxStyle.Information,
                   "SELNORA Printer")
        Else
            usenotify = If(chkNotify.Checked, "1", "0")
            ' formatNoQuotes drops single and double quotes, e.g. Say "hi" isn't is saved as Say
            ' hi isnt.
            tagnumber = formatNoQuotes(cmbTagNumber.Text)
            usecover = If(chkUseCover.Checked, "1", "0")
            faxno = formatDigitsOnly(txtFaxNo.Text)
            recipname = formatNoQuotes(txtRecipName.Text)
            covername = formatNoQuotes(txtCoverName.Text)
            coverregarding = formatNoQuotes(txtCoverRegarding.Text)
            covertext = formatNoQuotes(txtCoverText.Text)

            ' Every key goes to section BriroZa, the one ReadSetting and the stored API key use,
            ' so the next load reads these values back.
            Dim AppPath As String = getIniFilePath()
            Dim Section_Name As String = "BriroZa"
            PrintKeyForm.WritePrivateProfileString(Section_Name, "usenotify", usenotify, AppPath)
            PrintKeyForm.WritePrivateProfileString(Section_Name, "tagnumber", tagnumber, AppPath)
            PrintKeyForm.WritePrivateProfileString(Section_Name, "usecover", usecover, AppPath)
            PrintKeyForm.WritePrivateProfileString(Section_Name, "faxno", faxno, AppPath)
            PrintKeyForm.WritePrivateProfileString(Section_Name, "recipname", recipname, AppPath)
            PrintKeyForm.WritePrivateProfileString(Section_Name, "covername", covername, AppPath)
            PrintKeyForm.WritePrivateProfileString(Section_Name, "coverregarding", coverregarding, AppPath)
            PrintKeyForm.WritePrivateProfileString(Section_Name, "covertext", covertext, AppPath)

            ' faxno now holds digits only, so the box is refreshed with the normalized form, e.g.
            ' 555.123.4567 becomes (555) 123-4567.
            If faxno.Length >= 10 Then
                txtFaxNo.Text = formatPhoneString(faxno)
            End If
            Dim Msg As String = "Settings Successfully Saved"
            MsgBox(Msg,
                   MsgBoxStyle.Information,
                   "SELNORA Printer")
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads a value of section [BriroZa] of the settings file as PrintKeyForm does: into a null
    ''' buffer of nSize characters, whose unfilled slots are trimmed.
    ''' </summary>
    Private Function ReadSetting(ByVal Key_Name As String, ByVal nSize As Integer) As String
        Dim Value As String = New String(vbNullChar, nSize)
        PrintKeyForm.GetPrivateProfileString("BriroZa", Key_Name, "", Value, nSize, getIniFilePath())
        Return Value.TrimEnd(vbNullChar)
    End Function
End Class
