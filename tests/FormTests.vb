<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the form as the program creates it. Its conversion methods and path fields are
''' private, so they are reached by reflection; its controls are found by name.
''' </summary>
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own random folder under the temp path, because xUnit builds a new
    ''' instance of this class for every test.
    ''' </summary>
    Private ReadOnly strFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly objForm As New frmCSV2VCF

    Public Sub New()
        Directory.CreateDirectory(strFolder)
        objForm.Show()
        ' The destination path is set after Show, so it replaces any value the form's load
        ' handling put there, and every written card lands where ReadCard looks.
        SetField("strDestinationPath", strFolder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        objForm.Dispose()
        ' The recursive delete also removes export.csv, contacts.tsv and every card a test wrote.
        Directory.Delete(strFolder, True)
    End Sub

    Private Sub SetField(ByVal strName As String, ByVal objValue As Object)
        ' A wrong field name makes GetField return Nothing, so SetValue throws and the test fails
        ' at once.
        GetType(frmCSV2VCF).GetField(strName, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(objForm, objValue)
    End Sub

    Private Function CallPrivate(ByVal strName As String, ParamArray arrArgs() As Object) As Object
        ' Any exception thrown inside the invoked method arrives wrapped in a
        ' TargetInvocationException.
        Return GetType(frmCSV2VCF).GetMethod(strName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objForm, arrArgs)
    End Function

    Private Function Control(ByVal strName As String) As Control
        ' The lookup searches only the form's top-level controls by Name and gives Nothing when
        ' none matches.
        Return objForm.Controls(strName)
    End Function

    Private Function ReadCard(ByVal strName As String) As String()
        ' Cards are read by the file name "First Last.vcf", for example "Ann Lee.vcf".
        Return File.ReadAllLines(Path.Combine(strFolder, strName & ".vcf"))
    End Function

    ''' <summary>Writes an export of 92 quoted columns: a header row, then one row a contact.</summary>
    Private Function WriteExport(ParamArray arrRows() As Dictionary(Of Integer, String)) As String
        Dim strFile As String = Path.Combine(strFolder, "export.csv")
        Dim objText As New System.Text.StringBuilder("""Title"",""First Name""" & vbCrLf)
        For Each objRow As Dictionary(Of Integer, String) In arrRows
            Dim arrFields(91) As String
            For intIndex As Integer = 0 To 91
                ' Keys are zero-based column indexes, so {1, "Ann"} gives "","Ann","",… across all
                ' 92 fields, and every missing index becomes "".
                arrFields(intIndex) = """" & If(objRow.ContainsKey(intIndex), objRow(intIndex), "") & """"
            Next
            ' A comma inside a value stays within its quotes, as "Lee, Park & Co" does.
            objText.Append(String.Join(",", arrFields) & vbCrLf)
        Next
        File.WriteAllText(strFile, objText.ToString)
        Return strFile
    End Function

    <Fact>
    Public Sub WindowOpensWithItsTitle()
        Assert.True(objForm.Visible)
        Assert.Equal("CSV to VCF (vCard) Converter", objForm.Text)
    End Sub

    <Fact>
    Public Sub SourceSwitchEnablesAndDisablesTheCsvControls()
        ' The CSV controls start disabled before either source is chosen.
        Assert.False(Control("cmdBrowse").Enabled)
        CType(Control("rdbCSV"), RadioButton).Checked = True
        Assert.True(Control("txtSourceCSV").Enabled)
        Assert.True(Control("cmdBrowse").Enabled)
        CType(Control("rdbMAPI"), RadioButton).Checked = True
        Assert.False(Control("txtSourceCSV").Enabled)
        Assert.False(Control("cmdBrowse").Enabled)
    End Sub

    <Fact>
    Public Sub ExitClosesTheForm()
        CType(Control("cmdExit"), Button).PerformClick()
        Assert.True(objForm.IsDisposed)
    End Sub

    <Fact>
    Public Sub AboutBoxShowsTheTitle()
        Using objAbout As New AboutBox1
            objAbout.Show()
            Assert.Equal("CSV2VCF", objAbout.Controls("lblTitle").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ConvertsFromOutlook()
        Dim strContacts As String = Path.Combine(strFolder, "contacts.tsv")
        File.WriteAllLines(strContacts, {
            "FirstName" & vbTab & "LastName" & vbTab & "CompanyName" & vbTab & "MobileTelephoneNumber" & vbTab & "HomeAddressCity",
            "Ann" & vbTab & "Lee" & vbTab & "Lee Co" & vbTab & "555-0100" & vbTab & "Hometown",
            "Bob" & vbTab & "Stone"})
        ' The variable is process-wide, which is why the assembly turns off parallel tests. It is
        ' cleared in Finally so that later tests see an empty contacts folder.
        Environment.SetEnvironmentVariable("OUTLOOK_CONTACTS", strContacts)
        Try
            Assert.True(CallPrivate("ReadFromMapi", CallPrivate("RetrieveFromOutlook")))
        Finally
            Environment.SetEnvironmentVariable("OUTLOOK_CONTACTS", Nothing)
        End Try
        Dim arrAnn() As String = ReadCard("Ann Lee")
        ' Skip(2) passes the BEGIN and VERSION lines. The Outlook address puts the city third, as
        ' in ";;Hometown;;;".
        Assert.Equal({"N:Ann;Lee", "FN:Ann Lee", "ORG:Lee Co"}, arrAnn.Skip(2).Take(3))
        Assert.Contains("TEL;type=CELL:555-0100", arrAnn)
        Assert.Contains("ADR;type=HOME:;;Hometown;;;", arrAnn)
        Dim arrBob() As String = ReadCard("Bob Stone")
        ' Bob's row has only two values, so GetDefaultFolder sets only FirstName and LastName. His
        ' card has no ORG line, yet it keeps the empty EMAIL, TEL and ADR lines.
        Assert.Equal({"BEGIN:VCARD", "VERSION:3.0", "N:Bob;Stone", "FN:Bob Stone", "EMAIL:", "EMAIL:", "EMAIL:",
                      "TEL;type=HOME:", "TEL;type=WORK:", "ADR;type=HOME:;;;;;", "ADR;type=WORK:;;;;;", "END:VCARD"}, arrBob)
    End Sub

    <Fact>
    Public Sub ConvertsFromCsvWithCommasInQuotedValues()
        ' The expected cards show the column mapping: 1 first name, 3 last name, 5 company, 8 and
        ' 11 work street and city, 15 and 18 home street and city, 31 work phone, 37 and 38 home
        ' phones, 57 email, 77 note.
        SetField("strSourceCSV", WriteExport(
            New Dictionary(Of Integer, String) From {{1, "Ann"}, {3, "Lee"}, {5, "Lee, Park & Co"}, {8, "1 Work St"},
                                                     {11, "Worktown"}, {31, "555-0101"}, {57, "ann@example.com"}},
            New Dictionary(Of Integer, String) From {{1, "Bob"}, {3, "Stone"}, {15, "2 Home Rd"}, {18, "Hometown"},
                                                     {37, "555-0301"}, {38, "555-0302"}, {77, "Likes tea"}}))
        Assert.True(CallPrivate("ReadFromCSV"))
        ' Addresses from CSV have seven parts, while Outlook addresses have six. The street comes
        ' first and the city fourth.
        Assert.Equal({"BEGIN:VCARD", "VERSION:3.0", "N:Ann;Lee", "FN:Ann Lee", "ORG:Lee, Park & Co",
                      "EMAIL:ann@example.com", "EMAIL:", "EMAIL:", "TEL;type=HOME:", "TEL;type=WORK:555-0101",
                      "ADR;type=HOME:;;;;;;", "ADR;type=WORK:1 Work St;;;Worktown;;;", "NOTE:", "END:VCARD"}, ReadCard("Ann Lee"))
        Assert.Equal({"BEGIN:VCARD", "VERSION:3.0", "N:Bob;Stone", "FN:Bob Stone", "EMAIL:", "EMAIL:", "EMAIL:",
                      "TEL;type=HOME:555-0301", "TEL;type=HOME:555-0302", "TEL;type=WORK:",
                      "ADR;type=HOME:2 Home Rd;;;Hometown;;;", "ADR;type=WORK:;;;;;;", "NOTE:Likes tea", "END:VCARD"}, ReadCard("Bob Stone"))
    End Sub

    <Fact>
    Public Sub ConvertFailsOnAShortRowOrWithNoSourceFileOrFolder()
        CType(Control("rdbCSV"), RadioButton).Checked = True
        ' The CSV source is selected but no source file is set.
        Assert.False(CallPrivate("DoConvert"))
        Dim strFile As String = WriteExport(New Dictionary(Of Integer, String) From {{1, "Ann"}, {3, "Lee"}})
        SetField("strSourceCSV", strFile)
        SetField("strDestinationPath", Nothing)
        ' Here only the destination is missing.
        Assert.False(CallPrivate("ReadFromCSV"))
        SetField("strDestinationPath", strFolder)
        ' The appended 40-field row is shorter than the 92 columns the reader expects.
        File.AppendAllText(strFile, String.Join(",", Enumerable.Repeat("x", 40)) & vbCrLf)
        Assert.False(CallPrivate("DoConvert"))
    End Sub

End Class
