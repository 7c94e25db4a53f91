Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a new instance, so a fresh form and an empty folder; tests run one at a time
''' because the debug flag lives in a shared module and the dialog closer acts on every open form of
''' the process.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly Form As New Form1()
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(Folder)
        ' Showing the form raises its Load event, which sets the debug title checked by the first
        ' test.
        Form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
        ' The recursive delete also removes the CSV files written beside the tables.
        Directory.Delete(Folder, True)
    End Sub

    <Fact>
    Public Sub StartShowsTheDebugTitle()
        Assert.Equal("DBF To CSV Converter - Debug", Form.Text)
    End Sub

    ' Raises LinkClicked as a click on the link does.
    Private Sub ClickWowLink()
        ' OnLinkClicked is protected, so reflection calls it with the label's first link in place
        ' of a mouse click.
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(Form.LinkLabel1, {New LinkLabelLinkClickedEventArgs(Form.LinkLabel1.Links(0))})
    End Sub

    <Fact>
    Public Sub WowLinkSwitchesDebugModeBothWays()
        ' Debug mode is on at start, so the first click turns it off and the second turns it back
        ' on.
        ClickWowLink()
        Assert.Equal("DBF To CSV Converter", Form.Text)
        ClickWowLink()
        Assert.Equal("DBF To CSV Converter - Debug", Form.Text)
    End Sub

    <Fact>
    Public Sub BrowseFillsThePathWithTheChosenFolder()
        ' The dialog closer presses the browser's accept button, so this preset path is what the
        ' form receives.
        Form.FolderBrowserDialog1.SelectedPath = Folder
        Dim Shown = ClickAndClose(Form.Button1)
        Assert.Single(Shown)
        Assert.Equal(Folder, Form.TextBox1.Text)
    End Sub

    ' Six live records and a deleted one, with every field type and a memo.
    Private Sub WritePeople()
        ' Deleted Gone is skipped; Bob's blank QTY and BORN and '?' logical become DBNull; memo
        ' numbers 1 and 2 point at blocks holding the two memo texts; lowercase 'n' and 'f' read
        ' as False.
        WriteTable(Path.Combine(Folder, "PEOPLE.dbf"), {"NAME C 10", "QTY N 6", "PRICE F 8", "BORN D 8", "OK L 1", "NOTE M 10"}, {
            ({" ", "Ann", "1", "2.50", "20200115", "T", "1"}),
            ({"*", "Gone", "9", "9.99", "20200101", "F", ""}),
            ({" ", "Bob", "", "3.25", "", "?", "2"}),
            ({" ", "Cy", "3", "-1.5", "19991231", "n", ""}),
            ({" ", "Di", "4", "0", "20010203", "Y", ""}),
            ({" ", "Ed", "5", "10.1", "20020304", "f", ""}),
            ({" ", "Flo", "6", "6.6", "20030405", "t", ""})}, "first memo", "second memo")
    End Sub

    ' A CSV line of the given values, each written as the program writes a field.
    Private Shared Function Line(ParamArray Values As Object()) As String
        ' Values are concatenated as text, so 1.0 gives "1", and inner quotes are not doubled.
        Return String.Join(", ", Values.Select(Function(Value) """" & Value & """"))
    End Function

    <Fact>
    Public Sub ConvertWritesEachTableWithFiveRowsInDebugMode()
        WritePeople()
        ' The space and hyphen make the adapter accept this name only in brackets, and the quote
        ' in the value must come out doubled.
        WriteTable(Path.Combine(Folder, "MY CODES-2.dbf"), {"CODE C 8"}, {({" ", "5"" disk"})})
        Form.TextBox1.Text = Folder
        Assert.Equal({"Done!"}, ClickAndClose(Form.Button2))
        Dim People = File.ReadAllLines(Path.Combine(Folder, "PEOPLE.csv"))
        ' A header plus five of the six live rows, as debug mode caps the output at five.
        Assert.Equal(6, People.Length)
        Assert.Equal(Line("NAME", "QTY", "PRICE", "BORN", "OK", "NOTE"), People(0))
        Assert.Equal({Line("CODE"), """5"""" disk"""}, File.ReadAllLines(Path.Combine(Folder, "MY CODES-2.csv")))
        Assert.Contains("Converting: " & Path.Combine(Folder, "PEOPLE.dbf") & vbCrLf & "done." & vbCrLf, Form.TextBox2.Text)
    End Sub

    <Fact>
    Public Sub ConvertWritesEveryLiveRowWithDebugModeOff()
        WritePeople()
        ' One click turns debug mode off, so all six live rows are written.
        ClickWowLink()
        Form.TextBox1.Text = Folder
        Assert.Equal({"Done!"}, ClickAndClose(Form.Button2))
        Assert.Equal({
            Line("NAME", "QTY", "PRICE", "BORN", "OK", "NOTE"),
            Line("Ann", 1.0, 2.5, #1/15/2020#, True, "first memo"),
            Line("Bob", DBNull.Value, 3.25, DBNull.Value, DBNull.Value, "second memo"),
            Line("Cy", 3.0, -1.5, #12/31/1999#, False, DBNull.Value),
            Line("Di", 4.0, 0.0, #2/3/2001#, True, DBNull.Value),
            Line("Ed", 5.0, 10.1, #3/4/2002#, False, DBNull.Value),
            Line("Flo", 6.0, 6.6, #4/5/2003#, True, DBNull.Value)}, File.ReadAllLines(Path.Combine(Folder, "PEOPLE.csv")))
    End Sub

    <Fact>
    Public Sub ConvertWithAnEmptyOrMissingPathSaysSo()
        ' A single space must count as an empty path.
        Form.TextBox1.Text = " "
        Assert.Equal({"Path empty!"}, ClickAndClose(Form.Button2))
        Form.TextBox1.Text = Path.Combine(Folder, "missing")
        ' Only the dialog count is checked for a missing folder, not its message.
        Assert.Single(ClickAndClose(Form.Button2))
    End Sub

    <Fact>
    Public Sub ConvertLogsATableThatFailsAndLeavesNoCsv()
        ' With one byte, reading the descriptor at offset 32 throws, so the table fails.
        File.WriteAllBytes(Path.Combine(Folder, "BAD.dbf"), {3})
        Form.TextBox1.Text = Folder
        Assert.Equal({"Done!"}, ClickAndClose(Form.Button2))
        Assert.StartsWith("Converting: " & Path.Combine(Folder, "BAD.dbf") & vbCrLf & "failed: ", Form.TextBox2.Text)
        Assert.DoesNotContain("done.", Form.TextBox2.Text)
        Assert.False(File.Exists(Path.Combine(Folder, "BAD.csv")))
    End Sub

    <Fact>
    Public Sub ConvertWithNoTablesSaysSoAndWritesNothing()
        Form.TextBox1.Text = Folder
        Assert.Equal({"No DBF files found!"}, ClickAndClose(Form.Button2))
        ' The folder stays empty, so no CSV is written.
        Assert.Empty(Directory.GetFiles(Folder))
    End Sub
End Class
