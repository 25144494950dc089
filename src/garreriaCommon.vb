Imports System.Globalization
Module garreriaCommon
    ''' <summary>
    ''' Format pattern that groups thousands and always shows four decimals, so 1234.5 formats as
    ''' "1,234.5000" under a culture using comma grouping and a dot decimal; the two patterns below
    ''' follow the same scheme with two and zero decimals.
    ''' </summary>
    Public Const strFourDecimal As String = "###,###,###,##0.0000"
    Public Const strTwoDecimal As String = "###,###,###,##0.00"
    Public Const strZeroDecimal As String = "###,###,###,##0"
    ''' <summary>
    ''' Single non-printing control characters, kept apart from the printable "|" used for fonts, so
    ''' they can mark message boundaries and fields without clashing with ordinary text.
    ''' </summary>
    Public Const messageDelimiter As String = Chr(28)
    Public Const messageStart = Chr(29)
    Public Const messageEnd = Chr(30)
    Public Const quoteDelimiter = Chr(31)
    Public Const fontDelimiter = "|"
    Public Const boolRespectCulture As Boolean = True
    ''' <summary>
    ''' Culture name kept next to serverCultureInfo; serverCultureInfo is the value the myTo*
    ''' converters below read.
    ''' </summary>
    Public serverCultureName As String
    ''' <summary>
    ''' When set, myToDouble, myToLong, myToSingle and myToInteger parse with this culture; when
    ''' Nothing they fall back to IsNumeric and the VB conversion functions under the current
    ''' culture.
    ''' </summary>
    Public serverCultureInfo As CultureInfo
    ''' <summary>
    ''' Base address written by setGARRERIAPath; it always ends in "/", so callers can append
    ''' relative paths directly.
    ''' </summary>
    Public strGARRERIAPath As String
    ''' <summary>
    ''' Returns the whole response body as text, or an empty string on any failure, because every
    ''' exception is caught and pageSource starts empty; callers cannot tell an empty page from a
    ''' failed request.
    ''' </summary>
    Public Function GetPage(ByVal pageUrl As String, Optional ByVal myProxy As System.Net.WebProxy = Nothing, Optional ByVal myWebProxy As System.Net.IWebProxy = Nothing) As String
        Dim pageSource As String = ""
        Try
            Dim myHttpWebRequest As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(pageUrl)
            ' Proxy precedence: a concrete WebProxy wins over an IWebProxy; with neither, a fresh
            ' WebProxy using the logged-on user's default credentials is used.
            If Not myProxy Is Nothing Then
                myHttpWebRequest.Proxy = myProxy
            ElseIf Not myWebProxy Is Nothing Then
                myHttpWebRequest.Proxy = myWebProxy
            Else
                myProxy = New System.Net.WebProxy
                myProxy.UseDefaultCredentials = True
                myHttpWebRequest.Proxy = myProxy
            End If
            'create request and receive response
            Dim myHttpWebResponse As System.Net.HttpWebResponse = myHttpWebRequest.GetResponse()
            ' The Using block disposes the reader once ReadToEnd has drained the stream.
            Using responseStream As IO.StreamReader = New IO.StreamReader(myHttpWebResponse.GetResponseStream)
                'read response stream from response object
                pageSource = responseStream.ReadToEnd
                'close and clean up after yourself
            End Using
        Catch ex As Exception

        End Try
        Return pageSource
    End Function
    ''' <summary>
    ''' Builds a message from a fixed sender, optionally attaches a file, and sends it over SSL with
    ''' a fixed network credential; returns True on success and False on any exception, showing the
    ''' error only when boolVerbose is set.
    ''' </summary>
    Public Function sendFTSWEBemail(ByVal boolVerbose As Boolean, ByVal mMsg As String, ByVal mSubject As String, Optional ByVal mTo As String = "sender@mail.example", Optional ByVal attachFile As String = "") As Boolean
        Dim EmailFrom As Object
        Dim SmtpMail As Object
        EmailFrom = Trim("sender@mail.example")
        SmtpMail = Trim("smtp.gmail.com")
        Try
            ' create e-mail object and fill in message
            Using mailMsg As New System.Net.Mail.MailMessage(EmailFrom, mTo, mSubject, mMsg)
                ' An attachment path that is empty or names no existing file is ignored silently
                ' and the mail goes out without it.
                If attachFile <> "" Then
                    If System.IO.File.Exists(attachFile) Then
                        Dim data As New System.Net.Mail.Attachment(attachFile)
                        mailMsg.Attachments.Add(data)
                    End If
                End If
                Using smtpClient As New System.Net.Mail.SmtpClient(SmtpMail)
                    Dim nc As New System.Net.NetworkCredential("sender@mail.example", "<password>")
                    smtpClient.UseDefaultCredentials = False
                    smtpClient.Credentials = nc
                    smtpClient.EnableSsl = True
                    ' send e-mail object
                    smtpClient.Send(mailMsg)
                End Using
            End Using
        Catch ex As FormatException
            If boolVerbose Then MessageBox.Show("Error sending mail (format): " + ex.Message, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As System.Net.Mail.SmtpException
            If boolVerbose Then MessageBox.Show("Error sending mail (SMTP): " + ex.Message, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            If boolVerbose Then MessageBox.Show("Error sending mail: " + ex.Message, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Sends the same text to two fixed addresses; both sends are always attempted, because the
    ''' second call runs before And combines the results, and the function returns True only when
    ''' both succeed.
    ''' </summary>
    Public Function sendGARRERIAWebText(ByVal boolVerbose As Boolean, ByVal mMsg As String, ByVal mSubject As String) As Boolean
        sendGARRERIAWebText = sendFTSWEBText1(boolVerbose, mMsg, mSubject, "5550100001@sms.example")
        sendGARRERIAWebText = sendFTSWEBText1(boolVerbose, mMsg, mSubject, "5550100002@sms.example") And sendGARRERIAWebText
    End Function
    ''' <summary>
    ''' Same sending path as sendFTSWEBemail with a required recipient and no attachment; the
    ''' verbose flag controls only whether errors are shown, and every failure path returns False.
    ''' </summary>
    Public Function sendFTSWEBText1(ByVal boolVerbose As Boolean, ByVal mMsg As String, ByVal mSubject As String, ByVal mTo As String) As Boolean
        Dim EmailFrom As Object
        Dim SmtpMail As Object
        EmailFrom = Trim("sender@mail.example")
        SmtpMail = Trim("smtp.gmail.com")
        Try
            ' create e-mail object and fill in message
            Dim mailMsg As New System.Net.Mail.MailMessage(EmailFrom, mTo, mSubject, mMsg)
            Dim smtpClient As New System.Net.Mail.SmtpClient(SmtpMail)
            Dim nc As New System.Net.NetworkCredential("sender@mail.example", "<password>")
            smtpClient.UseDefaultCredentials = False
            smtpClient.Credentials = nc
            smtpClient.EnableSsl = True
            ' send e-mail object
            smtpClient.Send(mailMsg)
        Catch ex As FormatException
            If boolVerbose Then MessageBox.Show("Error sending mail (format): " + ex.Message, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As System.Net.Mail.SmtpException
            If boolVerbose Then MessageBox.Show("Error sending mail (SMTP): " + ex.Message, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            If boolVerbose Then MessageBox.Show("Error sending mail: " + ex.Message, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Null-tolerant ToString: Nothing becomes "", so callers such as setNoYes can call string
    ''' methods on the result directly.
    ''' </summary>
    Public Function myToString(ByVal xData As Object) As String
        If xData Is Nothing Then Return ""
        Return xData.ToString
    End Function

    ''' <summary>
    ''' Resolves the local address chosen by getLocalIPAddress back to a host name; any lookup
    ''' failure yields "".
    ''' </summary>
    Public Function getHostName() As String
        Try
            Return System.Net.Dns.GetHostEntry(getLocalIPAddress()).HostName
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Function getDomainName() As String
        Dim ipProps As System.Net.NetworkInformation.IPGlobalProperties = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties()
        Return ipProps.DomainName
    End Function
    ''' <summary>
    ''' Measures each item's text with the combo box's own font and sets the width to the widest
    ''' item plus 25 pixels. For example, items measuring 80.4 and 120.6 pixels round to 80 and 121,
    ''' giving a width of 146. An empty or Nothing combo box is left unchanged.
    ''' </summary>
    Public Sub autoSizeComboBox(ByVal cmb As ComboBox)
        Dim x As Integer, itemWidth As Integer, iLg As Integer, maxWidth As Integer = 0
        Dim g As Graphics
        If cmb Is Nothing Then Exit Sub
        iLg = cmb.Items.Count
        If iLg = 0 Then Exit Sub
        ' The Graphics object is created here only for measuring and is disposed right after the
        ' loop.
        g = cmb.CreateGraphics()
        For x = 0 To iLg - 1
            itemWidth = System.Math.Round(g.MeasureString(cmb.Items(x), cmb.Font).Width)
            If itemWidth > maxWidth Then maxWidth = itemWidth
        Next x
        g.Dispose()
        cmb.Width = maxWidth + 25
    End Sub
    'Longest common substring 
    Public Function LCS(ByVal str1 As String, ByVal str2 As String) As Single
        'Variable Declaration  
        Dim i As Integer
        Dim j As Integer

        ' Returns the length of the longest common subsequence, where matched characters need not
        ' be adjacent, through a dynamic-programming table. For "abc" and "axc", a and c match, so
        ' the result is 2.
        Dim m As Integer = str1.Length
        Dim n As Integer = str2.Length
        Dim n_min As Integer = System.Math.Min(m, n)
        Dim n_max As Integer = System.Math.Max(m, n)

        ' Both character arrays get n_max + 1 slots so one index range serves both strings;
        ' str_max always holds the longer string and str_min the shorter.
        Dim str_max(n_max) As String
        Dim str_min(n_max) As String

        ' a(i, j) holds the subsequence length for the first i characters of the longer string and
        ' the first j of the shorter; row 0 and column 0 stay zero as the base case. b records
        ' which neighbour each cell came from, but only a decides the result.
        Dim a(n_max, n_max) As Integer
        Dim b(n_max, n_max) As Integer
        If m > n Then
            For i = 0 To m - 1
                str_max(i) = str1.Chars(i)
            Next
            For i = 0 To n - 1
                str_min(i) = str2.Chars(i)
            Next
        Else
            For i = 0 To n - 1
                str_max(i) = str2.Chars(i)
            Next
            For i = 0 To m - 1
                str_min(i) = str1.Chars(i)
            Next
        End If
        ' A match extends the diagonal value by one; otherwise the cell takes the larger of the
        ' cells above and to the left, preferring the one above on a tie.
        For i = 1 To n_max
            For j = 1 To n_min
                If str_max(i - 1) = str_min(j - 1) Then
                    a(i, j) = a(i - 1, j - 1) + 1
                    b(i, j) = 1
                ElseIf a(i - 1, j) >= a(i, j - 1) Then
                    a(i, j) = a(i - 1, j)
                    b(i, j) = 2
                Else
                    a(i, j) = a(i, j - 1)
                    b(i, j) = 3
                End If
            Next
        Next
        'Returning from the function 
        Return a(n_max, n_min)
    End Function

    ''' <summary>
    ''' The Nothing check runs under the grid's current copy mode; the content is fetched again
    ''' after the mode is switched, so what reaches the clipboard includes column header text.
    ''' </summary>
    Public Sub grdCopySelection(ByVal DataGridView1 As DataGridView)
        If DataGridView1.GetClipboardContent IsNot Nothing Then
            DataGridView1.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            Clipboard.Clear()
            Clipboard.SetDataObject(DataGridView1.GetClipboardContent)
        End If
    End Sub
    ''' <summary>
    ''' Selects every cell first, so the copy covers the whole grid rather than the user's
    ''' selection; the selection is left changed afterwards.
    ''' </summary>
    Public Sub grdCopyAll(ByVal DataGridView1 As DataGridView)
        DataGridView1.SelectAll()
        If DataGridView1.GetClipboardContent IsNot Nothing Then
            DataGridView1.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            Clipboard.Clear()
            Clipboard.SetDataObject(DataGridView1.GetClipboardContent)
        End If
    End Sub
    Public Sub setlabeltext(ByVal lbl As Label, ByVal strText As String, ByVal backColor As Color, ByVal foreColor As Color)
        lbl.Text = strText
        lbl.BackColor = backColor
        lbl.ForeColor = foreColor
        ' Refresh repaints the label at once, so the new text and colours show even while the
        ' caller keeps the UI thread busy.
        lbl.Refresh()
    End Sub
    ''' <summary>
    ''' Downloads the resource and decodes it as ASCII, so bytes above 127 come back as "?"; returns
    ''' "" when no network is available or on any failure. Proxy precedence matches GetPage: the
    ''' WebProxy argument, then the IWebProxy, then a default-credential WebProxy.
    ''' </summary>
    Public Function downloadTextFile(ByVal strAddress As String, Optional ByVal proxy As System.Net.WebProxy = Nothing, Optional myWebProxy As System.Net.IWebProxy = Nothing) As String
        Dim wc As New Net.WebClient()
        Dim s As String
        If Not My.Computer.Network.IsAvailable Then Return ""
        Try
            If proxy Is Nothing And myWebProxy Is Nothing Then
                Dim myProxy As New System.Net.WebProxy()
                myProxy.UseDefaultCredentials = True
                wc.Proxy = myProxy
            ElseIf Not proxy Is Nothing Then
                wc.Proxy = proxy
            Else
                wc.Proxy = myWebProxy
            End If
            s = System.Text.Encoding.ASCII.GetString(wc.DownloadData(strAddress))
            ' The client is disposed on both the success and the failure path before returning.
            wc.Dispose()
            Return s
        Catch ex As Exception
            wc.Dispose()
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Navigates to the text typed in the URL box and then adds that text to the box's drop-down
    ''' list if it is not already there. An exception from Navigate skips the history update because
    ''' the whole block sits in one Try.
    ''' </summary>
    Public Sub navigateBrowser(ByVal wBrowser As WebBrowser, ByVal toolCmbURL As ToolStripComboBox)
        Dim ix As Integer
        Dim tx As String = toolCmbURL.Text
        If tx = "" Then Exit Sub
        Try
            wBrowser.Navigate(tx)
            ' When no item matches, the For loop runs to completion and leaves ix equal to
            ' Items.Count. With three items and no match, ix ends at 3 and the URL is added.
            For ix = 0 To toolCmbURL.Items.Count - 1
                If toolCmbURL.Items(ix).ToString = tx Then Exit For
            Next ix
            If ix = toolCmbURL.Items.Count Then
                toolCmbURL.Items.Add(tx)
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' With serverCultureInfo set, parsing uses that culture and NumberStyles.Any, so under a
    ''' culture with "." grouping and "," decimals "1.234,5" gives 1234.5; any unparsable input
    ''' gives 0 and never throws.
    ''' </summary>
    Public Function myToDouble(ByVal xData As Object) As Double
        If xData Is Nothing Then Return 0

        If Not serverCultureInfo Is Nothing Then
            Dim dCalc As Double
            If Double.TryParse(xData, NumberStyles.Any, serverCultureInfo, dCalc) Then
                Return dCalc
            Else
                Return 0
            End If
        End If
        ' Fallback when no server culture is set: the current culture decides what counts as
        ' numeric, and anything else, including an empty string, gives 0.
        If IsNumeric(xData) Then
            Return CDbl(xData)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' NumberStyles.Any accepts a decimal point only when the fractional digits are zero, so "12.0"
    ''' gives 12 while "12.5" fails and gives 0; values beyond the Long range also give 0.
    ''' </summary>
    Public Function myToLong(ByVal xData As Object) As Long
        If xData Is Nothing Then Return 0
        If Not serverCultureInfo Is Nothing Then
            Dim lCalc As Long
            If Long.TryParse(xData, NumberStyles.Any, serverCultureInfo, lCalc) Then
                Return lCalc
            Else
                Return 0
            End If
        End If
        ' In this fallback path CLng rounds instead of rejecting fractions, so "12.5" gives 12
        ' (round half to even), unlike the culture path above.
        If IsNumeric(xData) Then
            Return CLng(xData)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Same two-path scheme as myToDouble, parsing into Single precision.
    ''' </summary>
    Public Function myToSingle(ByVal xData As Object) As Single
        If xData Is Nothing Then Return 0
        If Not serverCultureInfo Is Nothing Then
            Dim sCalc As Single
            If Single.TryParse(xData, NumberStyles.Any, serverCultureInfo, sCalc) Then
                Return sCalc
            Else
                Return 0
            End If
        End If
        If IsNumeric(xData) Then
            Return CSng(xData)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Same scheme as myToLong: with a server culture, a fraction or a value outside the Integer
    ''' range returns 0; without one, CInt rounds numeric input.
    ''' </summary>
    Public Function myToInteger(ByVal xData As Object) As Integer
        If xData Is Nothing Then Return 0
        If Not serverCultureInfo Is Nothing Then
            Dim iCalc As Integer
            If Integer.TryParse(xData, NumberStyles.Any, serverCultureInfo, iCalc) Then
                Return iCalc
            Else
                Return 0
            End If
        End If
        If IsNumeric(xData) Then
            Return CInt(xData)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Only a case-insensitive "no" maps to "no"; everything else, including Nothing, "" and
    ''' "false", maps to "yes".
    ''' </summary>
    Public Function setNoYes(ByVal xData As Object) As String
        If myToString(xData).ToLower = "no" Then
            Return "no"
        Else
            Return "yes"
        End If
    End Function
    ''' <summary>
    ''' Boolean twin of setNoYes: only "no", in any letter case, gives False.
    ''' </summary>
    Public Function setTrueFalse(ByVal xData As Object) As Boolean
        If myToString(xData).ToLower = "no" Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Reads the first 2048 bytes of a PE executable. Offset 60 of the DOS header holds the file
    ''' offset of the PE header, and the linker's build time sits 8 bytes past that offset as
    ''' seconds since 1970-01-01 UTC. The result is converted to local time.
    ''' </summary>
    Public Function RetrieveLinkerTimestamp(ByVal filePath As String) As DateTime
        Dim c_PeHeaderOffset As Integer = 60
        Dim c_LinkerTimestampOffset As Integer = 8
        Dim c_Buffer As Byte() = New Byte(2048 - 1) {}
        Dim s As IO.Stream = Nothing

        Try
            s = New IO.FileStream(filePath, IO.FileMode.Open, IO.FileAccess.Read)
            ' A single Read call fills the buffer; the Finally closes the file even if opening or
            ' reading throws.
            s.Read(c_Buffer, 0, c_Buffer.Length)
        Finally
            If s IsNot Nothing Then s.Close()
        End Try

        Dim i As Integer = BitConverter.ToInt32(c_Buffer, c_PeHeaderOffset)
        Dim secondsSince1970 As Integer = BitConverter.ToInt32(c_Buffer, i + c_LinkerTimestampOffset)
        Dim dt As New DateTime(1970, 1, 1, 0, 0, 0)
        dt = dt.AddSeconds(secondsSince1970)
        ' Adds the local UTC offset in force at the build date, so the returned DateTime reads as
        ' local wall-clock time.
        dt = dt.Add(TimeZone.CurrentTimeZone.GetUtcOffset(dt))
        Return dt
    End Function
    ''' <summary>
    ''' Sets the grid up as a read-only display: no adding, deleting or row resizing, centred
    ''' non-wrapping cells, and rows and columns sized to the cells currently displayed. Only
    ''' row-header visibility is left to the caller.
    ''' </summary>
    Public Sub initializeDataGridView(ByVal DataGrid1 As DataGridView, ByVal boolRowHeaders As Boolean)
        With DataGrid1
            .AllowUserToAddRows = False
            .AllowUserToResizeRows = False
            .ReadOnly = True
            .AllowUserToDeleteRows = False
            .EditMode = DataGridViewEditMode.EditProgrammatically
            .BackgroundColor = Color.LightYellow
            .RowHeadersVisible = boolRowHeaders
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
            .ScrollBars = ScrollBars.Both
            .RowsDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells
            .AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders)
        End With
    End Sub
    ''' <summary>
    ''' Probes the primary portal and then the secondary one, setting strGARRERIAPath to the first
    ''' that returns a non-empty page and falls back to the primary address when neither does.
    ''' Without a network it returns at once, leaves the path unchanged and never shows the form.
    ''' </summary>
    Public Sub setGARRERIAPath(ByVal frmMsg As frmMessage)
        If Not My.Computer.Network.IsAvailable Then Exit Sub
        frmMsg.Show()
        Try
            ' Label updates are followed by Refresh so the status shows while downloadTextFile
            ' blocks the UI thread.
            frmMsg.Label1.Text = "Connecting to portal-one.example ..."
            frmMsg.Label1.Refresh()
            If downloadTextFile("http://www.portal-one.example") <> "" Then
                strGARRERIAPath = "http://www.portal-one.example/"
                frmMsg.Hide()
                Exit Sub
            End If
        Catch ex As Exception

        End Try

        Try
            frmMsg.Label1.Text = "Unable to connect to portal-one.example, connecting to portal-two.example ..."
            frmMsg.Label1.Refresh()
            If downloadTextFile("http://www.portal-two.example") <> "" Then
                strGARRERIAPath = "http://www.portal-two.example/"
                frmMsg.Hide()
                Exit Sub
            End If
        Catch ex As Exception

        End Try

        frmMsg.Hide()
        strGARRERIAPath = "http://www.portal-one.example/"

    End Sub

    ''' <summary>
    ''' Splits off a leading token: returns the text before the first occurrence of zChr and,
    ''' through ByRef, removes that text and the delimiter from zTxt. With zTxt = "a,b,c" and zChr =
    ''' ",", it returns "a" and leaves "b,c"; repeated calls walk through the tokens. When zChr is
    ''' absent, the whole text is returned and zTxt is left as it was.
    ''' </summary>
    Public Function StripToChar(ByRef zTxt As String, ByVal zChr As String) As String
        Dim iBang As Integer
        Dim iLeng As Integer
        iLeng = Len(zChr)
        iBang = InStr(zTxt, zChr)
        If iBang = 0 Then Return zTxt
        StripToChar = Left(zTxt, iBang - 1)
        ' The delimiter ends at position iBang + iLeng - 1; when that reaches the end of the text,
        ' as with "ab," where the comma is at position 3, nothing follows and zTxt becomes "".
        If iBang + iLeng - 1 >= Len(zTxt) Then
            zTxt = ""
        Else
            zTxt = Right(zTxt, Len(zTxt) - (iBang + iLeng - 1))
        End If

    End Function
    ''' <summary>
    ''' Parses with the given culture; on failure the exception is swallowed and the function falls
    ''' through to return the default Date value (midnight of January 1 of year 1).
    ''' </summary>
    Public Function myCDate(ByVal strDate As String, ByVal cInfo As CultureInfo) As Date
        Try
            Return Date.Parse(strDate, cInfo)
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Reports whether Date.TryParse would succeed for the given culture, with no date styles
    ''' allowed.
    ''' </summary>
    Public Function myIsDate(ByVal strDate As String, ByVal cInfo As CultureInfo) As Boolean
        Try
            Dim dDate As Date
            If Date.TryParse(strDate, cInfo, Globalization.DateTimeStyles.None, dDate) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Palette cache filled on first use by getPieColor; later code only appends to it, so a given
    ''' index always maps to the same colour once assigned.
    ''' </summary>
    Private pieColors As ArrayList
    Public Sub setPieColors()
        Dim c As Color
        ' Twenty-six fixed colours go in first; their complements are then appended in the same
        ' order, so index k + 26 holds the complement of index k, giving 52 entries.
        pieColors = New ArrayList
        pieColors.Add(Color.BlueViolet)
        pieColors.Add(Color.LawnGreen)
        pieColors.Add(Color.LightBlue)
        pieColors.Add(Color.Yellow)
        pieColors.Add(Color.DeepPink)
        pieColors.Add(Color.Cyan)
        pieColors.Add(Color.MediumOrchid)
        pieColors.Add(Color.MediumSlateBlue)
        pieColors.Add(Color.Gold)
        pieColors.Add(Color.Crimson)
        pieColors.Add(Color.Coral)
        pieColors.Add(Color.SeaGreen)
        pieColors.Add(Color.IndianRed)
        pieColors.Add(Color.Olive)
        pieColors.Add(Color.Magenta)
        pieColors.Add(Color.Orange)
        pieColors.Add(Color.Teal)
        pieColors.Add(Color.MediumSeaGreen)
        pieColors.Add(Color.Tomato)
        pieColors.Add(Color.RoyalBlue)
        pieColors.Add(Color.OrangeRed)
        pieColors.Add(Color.Sienna)
        pieColors.Add(Color.Yellow)
        pieColors.Add(Color.MediumVioletRed)
        pieColors.Add(Color.LightSeaGreen)
        pieColors.Add(Color.Salmon)
        Dim complementaryColors As New ArrayList
        For Each c In pieColors
            complementaryColors.Add(getComplementaryColor(c))
        Next
        For Each c In complementaryColors
            pieColors.Add(c)
        Next
        complementaryColors = Nothing
    End Sub
    ''' <summary>
    ''' Brightens each channel by d, but a channel that would pass 255 is set to 255. With R = 250,
    ''' G = 100 and d = 10, R becomes 255 and G becomes 110. Alpha is dropped, so the result is
    ''' always opaque.
    ''' </summary>
    Public Function getLightColor(ByVal c As Color, ByVal d As Byte) As Color
        Dim r As Byte = 255
        Dim g As Byte = 255
        Dim b As Byte = 255
        If CInt(c.R) + d <= 255 Then r = c.R + d
        If CInt(c.G) + d <= 255 Then g = c.G + d
        If CInt(c.B) + d <= 255 Then b = c.B + d
        Return Color.FromArgb(r, g, b)
    End Function
    ''' <summary>
    ''' Darkens each channel by d; a channel not greater than d becomes 0, so R = 10 with d = 10
    ''' gives 0. The result is opaque.
    ''' </summary>
    Public Function getDarkColor(ByVal c As Color, ByVal d As Byte) As Color
        Dim r As Byte = 0
        Dim g As Byte = 0
        Dim b As Byte = 0
        If c.R > d Then
            r = c.R - d
        End If
        If c.G > d Then
            g = c.G - d
        End If
        If c.B > d Then
            b = c.B - d
        End If
        Return Color.FromArgb(r, g, b)
    End Function
    ''' <summary>
    ''' Inverts each channel: BlueViolet (138, 43, 226) becomes (117, 212, 29). Alpha is not carried
    ''' over.
    ''' </summary>
    Public Function getComplementaryColor(ByVal clr As Color) As Color
        Dim r, g, b As Byte
        r = clr.R
        g = clr.G
        b = clr.B
        Return Color.FromArgb(255 - r, 255 - g, 255 - b)
    End Function
    ''' <summary>
    ''' Returns the palette colour at iColor, growing the cached list on demand so any non-negative
    ''' index is served: first the 52 fixed colours, then named system colours not yet present, then
    ''' an RGB grid stepped by 5.
    ''' </summary>
    Public Function getPieColor(ByVal iColor As Integer) As Color
        If pieColors Is Nothing Then setPieColors()
        If iColor > pieColors.Count - 1 Then
            Dim k As KnownColor
            For Each k In [Enum].GetValues(GetType(KnownColor))
                Dim newColor As Color = Color.FromKnownColor(k)
                ' Contains uses Color equality, so a colour is skipped only when an equal Color
                ' value is already present.
                If pieColors.Contains(newColor) = False Then pieColors.Add(newColor)
                If pieColors.Count - 1 >= iColor Then Exit For
            Next
        End If
        If iColor > pieColors.Count - 1 Then
            ' Stepping by 5 from 0 to 255 gives 52 values per channel, 140,608 grid colours in
            ' all, so this last stage can supply far more entries than the named colours.
            For r As Integer = 0 To 255 Step 5
                For g As Integer = 0 To 255 Step 5
                    For b As Integer = 0 To 255 Step 5
                        Dim newColor As Color = Color.FromArgb(255, r, g, b)
                        If pieColors.Contains(newColor) = False Then
                            pieColors.Add(newColor)
                            If pieColors.Count - 1 >= iColor Then Exit For
                        End If
                    Next
                Next
            Next
        End If
        Return pieColors(iColor)
    End Function
    ''' <summary>
    ''' Ten groups of three characters; checkAuthenticationCode turns a character into the index of
    ''' the group that contains it, so each index acts as a digit from 0 to 9.
    ''' </summary>
    Dim strNum(9) As String
    Public Sub initializeCodes()
        strNum(0) = "hM2"
        strNum(1) = "AqD"
        strNum(2) = "bTN"
        strNum(3) = "9rx"
        strNum(4) = "a4Q"
        strNum(5) = "wmy"
        strNum(6) = "d6Z"
        strNum(7) = "7pH"
        strNum(8) = "gY8"
        strNum(9) = "3cX"
    End Sub
    ''' <summary>
    ''' Wraps the table entry for iYear between a two-character prefix and a one-character suffix,
    ''' giving seven characters with the table entry at zero-based positions 2 to 5, the positions
    ''' checkAuthenticationCode reads. Years outside 9 to 30 return "".
    ''' </summary>
    Public Function generateCode(ByVal iYear As Integer) As String
        Dim str As String = ""
        Select Case iYear
            Case 9
                str = "2Zhc"
            Case 10
                str = "MdAh"
            Case 11
                str = "M6DA"
            Case 12
                str = "2dAT"
            Case 13
                str = "hdD9"
            Case 14
                str = "Mdq4"
            Case 15
                str = "MdAy"
            Case 16
                str = "26qZ"
            Case 17
                str = "26q7"
            Case 18
                str = "2ZAg"
            Case 19
                str = "2ZDc"
            Case 20
                str = "Mdbh"
            Case 21
                str = "2Zbq"
            Case 22
                str = "MdTb"
            Case 23
                str = "M6Nx"
            Case 24
                str = "2dba"
            Case 25
                str = "hdTy"
            Case 26
                str = "MdNZ"
            Case 27
                str = "26bH"
            Case 28
                str = "2ZTg"
            Case 29
                str = "Mdb3"
            Case 30
                str = "M69h"
        End Select
        If str <> "" Then str = "BV" + str + "L"
        Return str
    End Function
    ''' <summary>
    ''' Validates a code and returns "" when it is accepted, otherwise a message for the user. It
    ''' needs at least seven characters, distinct characters at positions 2 to 5, and each of those
    ''' four characters found in a strNum group, which gives two month digits and two year digits.
    ''' </summary>
    Public Function checkAuthenticationCode(ByVal strText As String) As String
        If strText.Length < 7 Then Return "Invalid code; the code must have at least 7 characters"
        ' Fills strNum on every call, so this check works without a prior call to initializeCodes.
        initializeCodes()
        Dim i, j As Integer
        ' Compares every ordered pair among positions 2 to 5; any repeated character rejects the
        ' code before decoding.
        For i = 2 To 5
            For j = 2 To 5
                If i = j Then Continue For
                If strText.Substring(i, 1) = strText.Substring(j, 1) Then Return "Invalid code.  Please contact GARRERIA to obtain a valid code.  You can also request a code from the Help menu of the GARRERIA System Manager"
            Next j
        Next i
        Dim month1 As Integer = -1
        Dim month2 As Integer = -1
        Dim year1 As Integer = -1
        Dim year2 As Integer = -1
        ' Contains is case-sensitive, so a character differing only in case finds no group and
        ' leaves its digit at -1.
        For i = 0 To 9
            If strNum(i).Contains(strText.Substring(2, 1)) Then month1 = i
            If strNum(i).Contains(strText.Substring(3, 1)) Then month2 = i
            If strNum(i).Contains(strText.Substring(4, 1)) Then year1 = i
            If strNum(i).Contains(strText.Substring(5, 1)) Then year2 = i
        Next i
        If month1 < 0 Or month2 < 0 Then Return "You have entered an invalid code; note that the code is case sensitive.  Please contact GARRERIA to obtain a valid code.  You can also request a code from the Help menu of the GARRERIA System Manager"
        If year1 < 0 Or year2 < 0 Then Return "You have entered an invalid code; note that the code is case sensitive.  You can also request a code from the Help menu of the GARRERIA System Manager"
        ' Digits 1, 2, 2 and 7 give month 12 and year 2027; the code stays valid through the end
        ' of that month and expires once the current month or year is later.
        Dim nM As Integer = month1 * 10 + month2
        Dim nY As Integer = 2000 + year1 * 10 + year2
        If nY < Now.Year Then Return "The code has expired.  Please contact GARRERIA to obtain a valid code.  You can also request a new code from the Help menu of the GARRERIA System Manager"
        If nY = Now.Year And nM < Now.Month Then Return "The code has expired.  Please contact GARRERIA to obtain a valid code.  You can also request a new code from the Help menu of the GARRERIA System Manager"
        Return ""
    End Function
    ''' <summary>
    ''' Reads the start page from the current user's Internet Explorer settings in the registry. A
    ''' missing key, a missing or empty value, or any error returns the fixed default; a missing
    ''' value compares equal to "" in VB.
    ''' </summary>
    Public Function IEHomePage() As String
        Try
            Dim MyKey As Microsoft.Win32.RegistryKey
            ' get home page !!!
            MyKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\Main")
            If MyKey Is Nothing Then Return "http://www.start-page.example"
            Dim defaultHomePage As String = MyKey.GetValue("Start Page")
            If defaultHomePage <> "" Then
                Return defaultHomePage
            Else
                Return "http://www.start-page.example"
            End If
        Catch ex As Exception
            Return "http://www.start-page.example"
        End Try
    End Function
    ''' <summary>
    ''' Draws on a new bitmap the size of the picture box and replaces its image, so each call shows
    ''' only this string and erases whatever was drawn before.
    ''' </summary>
    Public Sub drawText(pBox As PictureBox, ByVal strDraw As String, ByVal brsh As Brush, ByVal fnt As Font, ByVal x As Single, ByVal y As Single)
        Dim bmpCharts As New Bitmap(pBox.Width, pBox.Height)
        Dim gph As Graphics = Drawing.Graphics.FromImage(bmpCharts)
        gph.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        gph.DrawString(strDraw, fnt, brsh, x, y)
        pBox.Image = bmpCharts
        gph.Dispose()
    End Sub
    ''' <summary>
    ''' The month is the second character followed by the first: "21a5b2c" gives "12", so 12. A
    ''' non-numeric pair gives 0, and so does a string shorter than seven characters, since the
    ''' function then falls through to the Integer default.
    ''' </summary>
    Private Function getMonth(ByVal xstr As String) As Integer
        If Len(xstr) >= 7 Then
            Dim strM As String = Mid(xstr, 2, 1) + Mid(xstr, 1, 1)
            If IsNumeric(strM) Then
                Return Val(strM)
            Else
                Return 0
            End If
        End If
    End Function
    ''' <summary>
    ''' The year is the sixth character followed by the fourth: "21a5b2c" gives "25", so 25;
    ''' checkSessionCode adds 2000.
    ''' </summary>
    Private Function getYear(ByVal xstr As String) As Integer
        If Len(xstr) >= 7 Then
            Dim strM As String = Mid(xstr, 6, 1) + Mid(xstr, 4, 1)
            If IsNumeric(strM) Then
                Return Val(strM)
            Else
                Return 0
            End If
        End If
    End Function
    ''' <summary>
    ''' Valid through the last day of the encoded month, so "21a5b2c" is valid until the end of
    ''' December 2025. A short or non-numeric string decodes to month 0 of year 2000 and is
    ''' rejected.
    ''' </summary>
    Public Function checkSessionCode(ByVal xstr As String) As Boolean
        Dim nM As Integer = getMonth(xstr)
        Dim nY As Integer = 2000 + getYear(xstr)
        If Year(Now) > nY Then Return False
        If Year(Now) = nY And Month(Now) > nM Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Builds size random uppercase letters: NextDouble scaled by 26 and truncated gives 0 to 25,
    ''' and adding 65 maps that to "A" to "Z". A size of zero or less returns "".
    ''' </summary>
    Public Function RandomString(ByVal size As Integer) As String
        Dim builder As New System.Text.StringBuilder()
        Dim ch As Char
        Dim i As Integer
        Dim random As New System.Random()
        For i = 0 To size - 1
            ch = Convert.ToChar(Convert.ToInt32(Int(26.0 * random.NextDouble()) + 65))
            builder.Append(ch)
        Next
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Variant of the sending routine without boolVerbose: it always shows errors in a message box.
    ''' With no As clause its result is an Object that holds True or False.
    ''' </summary>
    Public Function sendFTSWEBemail(ByVal mMsg As String, ByVal mSubject As String, Optional ByVal mTo As String = "sender@mail.example", Optional ByVal attachFile As String = "")
        Dim EmailFrom As Object
        Dim SmtpMail As Object
        EmailFrom = Trim("sender@mail.example")
        SmtpMail = Trim("smtp.gmail.com")
        Try
            ' create e-mail object and fill in message
            Using mailMsg As New System.Net.Mail.MailMessage(EmailFrom, mTo, mSubject, mMsg)
                If attachFile <> "" Then
                    If System.IO.File.Exists(attachFile) Then
                        Dim data As New System.Net.Mail.Attachment(attachFile)
                        mailMsg.Attachments.Add(data)
                    End If
                End If
                Using smtpClient As New System.Net.Mail.SmtpClient(SmtpMail)
                    Dim nc As New System.Net.NetworkCredential("sender@mail.example", "<password>")
                    smtpClient.UseDefaultCredentials = False
                    smtpClient.Credentials = nc
                    smtpClient.EnableSsl = True
                    ' send e-mail object
                    smtpClient.Send(mailMsg)
                End Using
            End Using
        Catch ex As FormatException
            MessageBox.Show("Error sending mail (format): " + ex.Message, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As System.Net.Mail.SmtpException
            MessageBox.Show("Error sending mail (SMTP): " + ex.Message, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As Exception
            MessageBox.Show("Error sending mail: " + ex.Message, ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Replaces every match of the pattern; the replacement may use group references such as $1,
    ''' and an invalid pattern throws from the Regex constructor.
    ''' </summary>
    Public Function RegExpReplace(ByVal Str As String, ByVal strPattern As String, ByVal strReplacement As String) As String
        Dim Rs As New System.Text.RegularExpressions.Regex(strPattern)
        Return Rs.Replace(Str, strReplacement)
    End Function
    Private Function IPdynDNS(ByVal wc As System.Net.WebClient) As String
        Dim strResult As String
        Try
            strResult = System.Text.Encoding.ASCII.GetString(wc.DownloadData("http://checkip.dyndns.org/"))
            If strResult.Contains(":") Then
                If strResult.Length > strResult.IndexOf(":") + 7 Then
                    strResult = strResult.Substring(strResult.IndexOf(":") + 1).Trim()
                    If strResult.Contains("<") Then strResult = strResult.Substring(0, strResult.IndexOf("<"))
                    If Not strResult.Contains(".") Then
                        strResult = ""
                    End If
                Else
                    strResult = ""
                End If
            Else
                strResult = ""
            End If
        Catch ex As Exception
            strResult = ""
        End Try
        Return strResult
    End Function
    ''' <summary>
    ''' Returns the raw body of a second IP-echo page with no parsing or validation; "" only on a
    ''' download failure.
    ''' </summary>
    Private Function IPWhatsMyIP(ByVal wc As System.Net.WebClient) As String
        Dim strResult As String
        Try
            strResult = System.Text.Encoding.ASCII.GetString(wc.DownloadData("http://automation.whatismyip.com/n09230945.asp"))
        Catch ex As Exception
            strResult = ""
        End Try
        Return strResult
    End Function
    ''' <summary>
    ''' Gets the external address from the two echo pages with fallback, and uses the local address
    ''' when both fail. Proxy setup follows the same precedence as downloadTextFile.
    ''' </summary>
    Public Function getExternalIPAddress(Optional ByVal proxy As System.Net.WebProxy = Nothing, Optional myWebProxy As System.Net.IWebProxy = Nothing) As String
        Dim strResult As String = ""
        Dim wc As New Net.WebClient()
        If proxy Is Nothing And myWebProxy Is Nothing Then
            Dim myProxy As New System.Net.WebProxy()
            myProxy.UseDefaultCredentials = True
            wc.Proxy = myProxy
        ElseIf Not proxy Is Nothing Then
            wc.Proxy = proxy
        Else
            wc.Proxy = myWebProxy
        End If
        ' Weekday counts Sunday as 1, so Monday, Wednesday and Friday try the first page first and
        ' the other days try the second first, spreading requests across both pages.
        If Weekday(Now, vbSunday) Mod 2 = 0 Then
            strResult = IPdynDNS(wc)
            If strResult = "" Then strResult = IPWhatsMyIP(wc)
        Else
            strResult = IPWhatsMyIP(wc)
            If strResult = "" Then strResult = IPdynDNS(wc)
        End If
        If strResult = "" Then strResult = getLocalIPAddress()
        wc = Nothing
        Return strResult
    End Function
    Public Function getLocalIPAddress() As String
        Dim ipAddress As String
        Dim hostName As String
        Dim idx As Integer
        hostName = System.Net.Dns.GetHostName()
        idx = 0
        Do While (True)
            ipAddress = System.Net.Dns.GetHostEntry(hostName).AddressList(idx).ToString()
            If (InStr(ipAddress, ".") > 0) Then
                Dim strPart() As String
                strPart = Split(ipAddress, ".")
                If IsArray(strPart) Then
                    Dim i As Integer
                    For i = LBound(strPart) To UBound(strPart)
                        If i = 0 Then
                            If IsNumeric(strPart(i)) Then
                                If CInt(strPart(i)) <= 0 Or CInt(strPart(i)) > 255 Then
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                        Else
                            If IsNumeric(strPart(i)) Then
                                If CInt(strPart(i)) < 0 Or CInt(strPart(i)) > 255 Then
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                        End If
                    Next
                    ' When all parts of a four-part address pass, the For loop runs past index 3
                    ' and leaves i at 4; a failing part exits early with a smaller i, and a
                    ' three-part string ends at 3.
                    If i = 4 Then
                        Return ipAddress
                    End If
                End If
            End If
            ' Stops after the last index of the address list; otherwise idx moves on to the next
            ' address.
            If idx >= UBound(System.Net.Dns.GetHostEntry(hostName).AddressList) Then
                Exit Do
            End If
            idx = idx + 1
        Loop

        Return ""

    End Function
End Module
