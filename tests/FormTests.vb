<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the form as the program creates it. Its conversion methods and path fields are
''' private, so they are reached by reflection; its controls are found by name.
''' </summary>
Public Class FormTests
    Implements IDisposable

    Private ReadOnly strFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly objForm As New frmCSV2VCF

    Public Sub New()
        Directory.CreateDirectory(strFolder)
        objForm.Show()
        SetField("strDestinationPath", strFolder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        objForm.Dispose()
        Directory.Delete(strFolder, True)
    End Sub

    Private Sub SetField(ByVal strName As String, ByVal objValue As Object)
        GetType(frmCSV2VCF).GetField(strName, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(objForm, objValue)
    End Sub

    Private Function CallPrivate(ByVal strName As String, ParamArray arrArgs() As Object) As Object
        Return GetType(frmCSV2VCF).GetMethod(strName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objForm, arrArgs)
    End Function

    Private Function Control(ByVal strName As String) As Control
        Return objForm.Controls(strName)
    End Function

    Private Function ReadCard(ByVal strName As String) As String()
        Return File.ReadAllLines(Path.Combine(strFolder, strName & ".vcf"))
    End Function

    <Fact>
    Public Sub WindowOpensWithItsTitle()
        Assert.True(objForm.Visible)
        Assert.Equal("CSV to VCF (vCard) Converter", objForm.Text)
    End Sub

    <Fact>
    Public Sub SourceSwitchEnablesAndDisablesTheCsvControls()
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

End Class
