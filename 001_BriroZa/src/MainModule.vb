' Keeps fax job settings as public module-level strings and provides helpers that post an API key
' and an operation name as form fields to one HTTPS endpoint, then read the text reply. It also
' has helpers that clean phone number and quoted text, and one that finds a settings INI file
' under the user's local application data folder. Each remote call builds its own WebClient and
' blocks until the reply arrives, and network errors reach the caller as exceptions.
' validateAPIKey and getFaxTagNumbers return a status code in element 0 and the raw reply in
' element 1.
Imports System.Collections.Specialized
Imports System.Net
Module MainModule

    ''' <summary>
    ''' Nothing in this module reads or writes these fields.
    ''' </summary>
    Public m_szPrinterName As String
    Public m_szGroupFile As String
    Public usenotify As String
    Public tagnumber As String
    Public usecover As String
    Public faxno As String
    Public recipname As String
    Public covername As String
    Public coverregarding As String
    Public covertext As String
    ''' <summary>
    ''' Status "1" means the value after the colon is exactly 1, "2" means the reply starts with
    ''' "APIKey: " but has another value, and "3" means the reply has some other format. The array
    ''' has three slots, and slot 2 is never set.
    ''' </summary>
    Function validateAPIKey(ByVal szAPIKey As String) As String()

        Dim nameValueCollection As New NameValueCollection()

        nameValueCollection.Add("apikey", szAPIKey)
        nameValueCollection.Add("operation", "validateprintkey")

        Dim szBaseURL As String = "https://api.selnora.com/httpsfax.php"

        Dim webClient As New WebClient()

        Dim baResponse() As Byte = webClient.UploadValues(szBaseURL, nameValueCollection)

        Dim szResponse As String = System.Text.Encoding.UTF8.GetString(baResponse)

        ' Now parse it into our return array.
        Dim szReturnData(2) As String

        ' Response should look like this:
        'APIKey: 1
        If (szResponse Like "APIKey: *") Then

            Dim szSplit() As String
            Dim szAnswer As String ' this is the answer.

            ' Split breaks the reply at every colon, so only the text between the first and second
            ' colon is used; "APIKey: 1" plus CR LF becomes " 1" plus CR LF, which cleans to "1".
            szSplit = Split(szResponse, ":")
            szAnswer = szSplit(1)

            ' Trim the leading spaces and remove line breaks.
            szAnswer = LTrim(szAnswer)
            ' Only leading spaces are trimmed, so a trailing space would make the comparison fail
            ' and give status "2".
            szAnswer = szAnswer.Replace(vbCr, "").Replace(vbLf, "")

            If (String.Equals(szAnswer, "1")) Then
                szReturnData(0) = "1"
                Return szReturnData
            Else
                szReturnData(0) = "2"
                szReturnData(1) = szResponse
                Return szReturnData
            End If


        Else
            szReturnData(0) = "3"
            szReturnData(1) = szResponse
            Return szReturnData
        End If

    End Function

    Function getFaxTagNumbers(ByVal szAPIKey As String) As String()

        Dim nameValueCollection As New NameValueCollection()

        nameValueCollection.Add("apikey", szAPIKey)
        nameValueCollection.Add("operation", "getfaxtagnumbers")

        Dim szBaseURL As String = "https://api.selnora.com/httpsfax.php"

        Dim webClient As New WebClient()

        Dim baResponse() As Byte = webClient.UploadValues(szBaseURL, nameValueCollection)

        Dim szRespData As String = System.Text.Encoding.UTF8.GetString(baResponse)

        ' Now just return the entire response string.
        Dim szReturnData(2) As String

        ' A reply starting with ERR gives status "2", and any other reply, including an empty one,
        ' gives "1".
        If (szRespData Like "ERR*") Then
            szReturnData(0) = "2"
        Else
            szReturnData(0) = "1"
        End If

        szReturnData(1) = szRespData

        Return szReturnData

    End Function

    ''' <summary>
    ''' The reply is returned unparsed, so an error message from the server cannot be told apart
    ''' from an address.
    ''' </summary>
    Function getEmailAddress(ByVal szAPIKey As String) As String

        Dim nameValueCollection As New NameValueCollection()

        nameValueCollection.Add("apikey", szAPIKey)
        nameValueCollection.Add("operation", "getemailaddress")

        Dim szBaseURL As String = "https://api.selnora.com/httpsfax.php"

        Dim webClient As New WebClient()

        Dim szRespData As String = String.Empty

        Dim baResponse() As Byte = webClient.UploadValues(szBaseURL, nameValueCollection)

        szRespData = System.Text.Encoding.UTF8.GetString(baResponse)

        Return szRespData

    End Function

    Function formatPhoneString(ByVal szDigits As String) As String

        Dim szPhoneNum As String = String.Empty

        szPhoneNum = formatDigitsOnly(szDigits)

        ' This needs at least ten digits or Substring throws ArgumentOutOfRangeException, and any
        ' digits after the tenth are dropped; "555.123.4567x89" becomes "(555) 123-4567".
        szPhoneNum = "(" & szPhoneNum.Substring(0, 3) & ") " & szPhoneNum.Substring(3, 3) & "-" & szPhoneNum.Substring(6, 4)

        Return szPhoneNum

    End Function

    Function formatDigitsOnly(ByVal szDigits As String) As String

        Dim szReturnDigits As String = String.Empty

        ' Every run of digits is joined, so "+1 (555) 123" gives "1555123".
        For Each match As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(szDigits, "\d+")
            szReturnDigits += match.ToString()
        Next

        Return szReturnDigits

    End Function

    Function formatNoQuotes(ByVal szData As String) As String

        Dim szNewData As String = szData

        ' Both single and double quotes are removed wherever they appear.
        szNewData = System.Text.RegularExpressions.Regex.Replace(szNewData, "['""]", String.Empty)

        Return szNewData

    End Function

    Function getIniFilePath() As String

        Dim ApplicationData = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)

        Dim SELNORASettingsDirectory = ApplicationData & "\SELNORA"

        Dim exists As Boolean = System.IO.Directory.Exists(SELNORASettingsDirectory)

        ' The folder is created if it is missing, so a caller can write the file at once, but the
        ' file itself is not created here.
        If (Not exists) Then
            My.Computer.FileSystem.CreateDirectory(SELNORASettingsDirectory)
        End If

        Dim FileName As String = SELNORASettingsDirectory & "\SELNORASettings.ini"

        Return FileName

    End Function

End Module
