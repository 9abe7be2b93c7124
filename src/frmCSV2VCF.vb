''' <summary>
''' Turns contacts into one vCard 3.0 file per contact, taken either from a CSV file or from the
''' Outlook contacts folder through late-bound COM automation. The browse buttons store the chosen
''' source file and destination folder in two fields. The Convert button runs DoConvert, which picks
''' the source by the checked radio button. The Outlook path first copies each contact into a list
''' of 23 values, then ReadFromMapi writes them, while ReadFromCSV parses and writes row by row.
''' Both writers name each file after the contact, pass it through BuildVcfPath and advance the
''' shared progress bar; a failure ends as False and one generic error message.
''' </summary>
Public Class frmCSV2VCF

    ''' <summary>
    ''' Set only by the browse dialog, so a path typed into txtSourceCSV by hand is not what
    ''' ReadFromCSV opens.
    ''' </summary>
    Dim strSourceCSV As String
    ''' <summary>
    ''' Set only by the folder dialog; BuildVcfPath refuses to build any path while it is empty.
    ''' </summary>
    Dim strDestinationPath As String

    Private Sub frmCSV2VCF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' The source file controls can be used only while the CSV option is checked; in the Outlook
    ''' mode they are disabled.
    ''' </summary>
    Private Sub rdbCSV_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbCSV.CheckedChanged
        If rdbCSV.Checked Then
            txtSourceCSV.Enabled = True
            cmdBrowse.Enabled = True
        Else
            txtSourceCSV.Enabled = False
            cmdBrowse.Enabled = False
        End If
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Try
            Dim objDialog As New OpenFileDialog
            objDialog.DefaultExt = "csv"
            objDialog.Filter = "Contacts (*.csv)|*.csv"
            objDialog.Multiselect = False
            ' The text box and the field change only on OK, so cancelling keeps the previous
            ' source.
            If objDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.txtSourceCSV.Text = objDialog.FileName
                Me.strSourceCSV = txtSourceCSV.Text
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.ToString, "An error occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click
        Try
            Dim objDialog As New FolderBrowserDialog
            ' Browsing starts at the computer level so that any drive can be picked.
            objDialog.RootFolder = Environment.SpecialFolder.MyComputer
            If objDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.txtDestinationFolder.Text = objDialog.SelectedPath
                Me.strDestinationPath = txtDestinationFolder.Text
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.ToString, "An error occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cmdConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConvert.Click
        ' DoConvert already shows the success message itself, so only failure is reported here.
        If DoConvert() = False Then
            System.Windows.Forms.MessageBox.Show("An error occured while processing the source CSV file.", "An error occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim objAbout As New AboutBox1
        objAbout.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns True when the chosen source converts, and also when neither option is checked, since
    ''' then nothing runs. Any exception from Outlook access or file writing lands in the catch and
    ''' becomes False.
    ''' </summary>
    Private Function DoConvert() As Boolean
        Try
            If Me.rdbMAPI.Checked Then
                ' RetrieveFromOutlook runs first and collects every contact before any file is
                ' written.
                If ReadFromMapi(RetrieveFromOutlook()) Then
                    System.Windows.Forms.MessageBox.Show("Conversion completed with no errors", "Done", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    Return False
                End If
            ElseIf Me.rdbCSV.Checked Then
                If ReadFromCSV() Then
                    System.Windows.Forms.MessageBox.Show("Conversion completed with no errors", "Done", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Private Function RetrieveFromOutlook() As ArrayList
        ' Records whether Outlook had to be started here, so that only an instance started by this
        ' method is quit at the end.
        Dim oOutlookWasRunning As Boolean = True
        Dim oOutlook = Nothing
        Dim oContactsFolder, oContacts, oNameSpace As Object
        Try
            ' GetObject with no path attaches to a running Outlook; if none is running it throws,
            ' and the catch starts a new one with CreateObject.
            oOutlook = GetObject(, "Outlook.Application")
        Catch ex As Exception
            oOutlook = CreateObject("Outlook.Application")
            oOutlookWasRunning = False
        End Try
        oNameSpace = oOutlook.GetNameSpace("MAPI")
        oContactsFolder = oNameSpace.GetDefaultFolder(10)
        oContacts = oContactsFolder.Items
        ' The bar's maximum is the contact count, which ReadFromMapi fills with one step per
        ' contact.
        Me.prgConvert.Maximum = oContacts.Count
        Dim oReturn As ArrayList = New ArrayList
        ' Members are late-bound, so a folder item that lacks one of these properties throws and
        ' the whole conversion fails.
        For Each oItem As Object In oContacts
            ' The order of the 23 values here is the index layout ReadFromMapi reads: 0–1 names, 2
            ' company, 3–5 email values, 6–10 phones, 11–16 home address, 17–22 business address.
            Dim oTempData As ArrayList = New ArrayList
            oTempData.Add(oItem.Firstname)
            oTempData.Add(oItem.Lastname)
            oTempData.Add(oItem.CompanyName)
            oTempData.Add(oItem.Email1Address)
            oTempData.Add(oItem.Email1AddressType)
            oTempData.Add(oItem.Email1DisplayName)
            oTempData.Add(oItem.HomeTelephoneNumber)
            oTempData.Add(oItem.Home2TelephoneNumber)
            oTempData.Add(oItem.MobileTelephoneNumber)
            oTempData.Add(oItem.BusinessTelephoneNumber)
            oTempData.Add(oItem.Business2TelephoneNumber)
            oTempData.Add(oItem.HomeAddress)
            oTempData.Add(oItem.HomeAddressStreet)
            oTempData.Add(oItem.HomeAddressCity)
            oTempData.Add(oItem.HomeAddressState)
            oTempData.Add(oItem.HomeAddressPostalCode)
            oTempData.Add(oItem.HomeAddressCountry)
            oTempData.Add(oItem.BusinessAddress)
            oTempData.Add(oItem.BusinessAddressStreet)
            oTempData.Add(oItem.BusinessAddressCity)
            oTempData.Add(oItem.BusinessAddressState)
            oTempData.Add(oItem.BusinessAddressPostalCode)
            oTempData.Add(oItem.BusinessAddressCountry)
            oReturn.Add(oTempData)
        Next
        If Not oOutlookWasRunning Then
            oOutlook.Quit()
        End If
        oContacts = Nothing
        oContactsFolder = Nothing
        oNameSpace = Nothing
        oOutlook = Nothing
        Return oReturn
    End Function

    Private Function ReadFromCSV() As Boolean
        Dim strLine As String = ""
        Dim srSource As System.IO.StreamReader = Nothing
        Dim swDest As System.IO.StreamWriter = Nothing
        Dim arrData() As String
        Dim strFilename As String
        Try
            srSource = New System.IO.StreamReader(Me.strSourceCSV, System.Text.Encoding.Default)

            ' The whole file is read once only to count line-break pieces for the progress
            ' maximum.
            Dim arrContacts() As String = srSource.ReadToEnd.Split(vbCrLf)
            Me.prgConvert.Maximum = arrContacts.Length
            ' Rewinds so the loop below reads the same text again line by line.
            srSource.BaseStream.Position = 0

            Me.prgConvert.Value = 0

            ' The first line is skipped as the header row.
            srSource.ReadLine()

            While srSource.Peek <> -1
                strLine = srSource.ReadLine
                ' Splits on the commas outside quotes and takes the quotes off the values, so a
                ' value that contains a comma stays in its own column. A blank line gives no fields.
                Dim objParser As New Microsoft.VisualBasic.FileIO.TextFieldParser(New System.IO.StringReader(strLine))
                objParser.SetDelimiters(",")
                arrData = If(objParser.ReadFields(), New String() {})
                ' Rows with ten or more fields are written. The indices below go up to 77, so a
                ' shorter row makes an index read throw, and the catch returns False, leaving the
                ' files already written in place.
                If arrData.Length > 9 Then
                    ' Columns 1 and 3 form the name; for example "Ann" and "" give "Ann ", trimmed
                    ' to "Ann" and written as Ann.vcf. The writer overwrites, so two rows with the
                    ' same name leave only the later card.
                    strFilename = arrData(1) & " " & arrData(3)
                    strFilename = strFilename.Trim
                    swDest = New System.IO.StreamWriter(BuildVcfPath(strFilename), False, System.Text.Encoding.Default)
                    swDest.WriteLine("BEGIN:VCARD")
                    swDest.WriteLine("VERSION:3.0")
                    swDest.WriteLine("N:" & arrData(1) & ";" & arrData(3))
                    swDest.WriteLine("FN:" & (arrData(1) & " " & arrData(3)).Trim)
                    If Not arrData(5).Equals("") Then
                        swDest.WriteLine("ORG:" & arrData(5))
                    End If
                    ' The three EMAIL lines are always written, even for empty columns. The first
                    ' HOME and WORK phone columns follow the same rule, while the second column of
                    ' each is written only when it is not empty.
                    swDest.WriteLine("EMAIL:" & arrData(57))
                    swDest.WriteLine("EMAIL:" & arrData(58))
                    swDest.WriteLine("EMAIL:" & arrData(59))
                    swDest.WriteLine("TEL;type=HOME:" & arrData(37))
                    If Not arrData(38).Equals("") Then
                        swDest.WriteLine("TEL;type=HOME:" & arrData(38))
                    End If
                    swDest.WriteLine("TEL;type=WORK:" & arrData(31))
                    If Not arrData(32).Equals("") Then
                        swDest.WriteLine("TEL;type=WORK:" & arrData(32))
                    End If
                    ' The home address uses columns 15 to 21 and the work address columns 8 to 14,
                    ' each as seven trimmed parts separated by semicolons.
                    swDest.WriteLine("ADR;type=HOME:" & arrData(15).Trim & ";" & arrData(16).Trim & ";" & arrData(17).Trim & ";" & arrData(18).Trim & ";" & arrData(19).Trim & ";" & arrData(20).Trim & ";" & arrData(21).Trim)
                    swDest.WriteLine("ADR;type=WORK:" & arrData(8).Trim & ";" & arrData(9).Trim & ";" & arrData(10).Trim & ";" & arrData(11).Trim & ";" & arrData(12).Trim & ";" & arrData(13).Trim & ";" & arrData(14).Trim)
                    swDest.WriteLine("NOTE:" & arrData(77))
                    swDest.WriteLine("END:VCARD")
                    swDest.Flush()
                    swDest.Close()
                    ' One step per written card; skipped short rows do not advance the bar.
                    Me.prgConvert.PerformStep()
                End If
            End While
            srSource.Close()
        Catch ex As Exception
            ' Closes whichever streams were open when the error hit, so their file handles are
            ' released.
            If swDest IsNot Nothing Then swDest.Close()
            If srSource IsNot Nothing Then srSource.Close()
            Return False
        End Try
        Return True
    End Function

    Private Function ReadFromMapi(ByVal oData As ArrayList) As Boolean
        Dim swDest As System.IO.StreamWriter = Nothing
        Try

            ' The maximum was already set by RetrieveFromOutlook for this same list.
            Me.prgConvert.Value = 0

            For Each oArray As ArrayList In oData
                Dim strFilename As String
                ' The file name comes from indices 0 and 1. A contact with both empty gets ".vcf",
                ' and contacts with equal names overwrite each other.
                strFilename = oArray(0) & " " & oArray(1)
                strFilename = strFilename.Trim
                swDest = New System.IO.StreamWriter(BuildVcfPath(strFilename), False, System.Text.Encoding.Default)
                swDest.WriteLine("BEGIN:VCARD")
                swDest.WriteLine("VERSION:3.0")
                swDest.WriteLine("N:" & oArray(0) & ";" & oArray(1))
                swDest.WriteLine("FN:" & (oArray(0) & " " & oArray(1)).Trim)
                If Not oArray(2).Equals("") Then
                    swDest.WriteLine("ORG:" & oArray(2))
                End If
                ' Indices 3, 4 and 5 each become an EMAIL line.
                swDest.WriteLine("EMAIL:" & oArray(3))
                swDest.WriteLine("EMAIL:" & oArray(4))
                swDest.WriteLine("EMAIL:" & oArray(5))
                swDest.WriteLine("TEL;type=HOME:" & oArray(6))
                If Not oArray(7).Equals("") Then
                    swDest.WriteLine("TEL;type=HOME:" & oArray(7))
                End If
                ' A mobile number gets a CELL line only on this path; the CSV path writes no CELL
                ' line.
                If Not oArray(8).Equals("") Then
                    swDest.WriteLine("TEL;type=CELL:" & oArray(8))
                End If
                swDest.WriteLine("TEL;type=WORK:" & oArray(9))
                If Not oArray(10).Equals("") Then
                    swDest.WriteLine("TEL;type=WORK:" & oArray(10))
                End If
                ' Addresses here have six parts, starting at index 11 and at index 17, against
                ' seven parts in the CSV path.
                swDest.WriteLine("ADR;type=HOME:" & oArray(11).Trim & ";" & oArray(12).Trim & ";" & oArray(13).Trim & ";" & oArray(14).Trim & ";" & oArray(15).Trim & ";" & oArray(16).Trim)
                swDest.WriteLine("ADR;type=WORK:" & oArray(17).Trim & ";" & oArray(18).Trim & ";" & oArray(19).Trim & ";" & oArray(20).Trim & ";" & oArray(21).Trim & ";" & oArray(22).Trim)
                swDest.WriteLine("END:VCARD")
                swDest.Flush()
                swDest.Close()
                Me.prgConvert.PerformStep()
            Next
        Catch ex As Exception
            ' Only the writer for the current contact can be open here, since earlier ones were
            ' closed inside the loop.
            If swDest IsNot Nothing Then swDest.Close()
            Return False
        End Try
        Return True
    End Function

    Private Function BuildVcfPath(ByVal strFilename As String) As String
        ' The file name is built from contact name fields, so it is resolved and checked against
        ' the destination folder before anything is written. The base path keeps its trailing "\"
        ' so that a sibling folder sharing the prefix, such as "C:\Out2" against "C:\Out", does
        ' not pass. With no folder selected, the path would lead to the drive root, so that throws
        ' too. The exception reaches the caller's catch, which returns False.
        If String.IsNullOrEmpty(Me.strDestinationPath) Then
            Throw New System.IO.IOException("No destination folder is selected.")
        End If
        ' The returned path is the unresolved one; the check below only compares its resolved
        ' form.
        Dim strPath As String = Me.strDestinationPath & "\" & strFilename & ".vcf"
        Dim strBase As String = System.IO.Path.GetFullPath(Me.strDestinationPath & "\")
        Dim strFull As String = System.IO.Path.GetFullPath(strPath)
        ' For destination "C:\Out" and name "..\Ann", the full path is "C:\Ann.vcf". It does not
        ' start with "C:\Out\", so this throws.
        If Not strFull.StartsWith(strBase, StringComparison.OrdinalIgnoreCase) Then
            Throw New System.IO.IOException("The contact file name leads outside the destination folder.")
        End If
        Return strPath
    End Function

End Class
