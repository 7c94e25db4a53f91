Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly Form As New Form1()

    Public Sub New()
        Form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
    End Sub

    <Fact>
    Public Sub StartShowsTheDebugTitle()
        Assert.Equal("DBF To CSV Converter - Debug", Form.Text)
    End Sub

    ' Raises LinkClicked as a click on the link does.
    Private Sub ClickWowLink()
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(Form.LinkLabel1, {New LinkLabelLinkClickedEventArgs(Form.LinkLabel1.Links(0))})
    End Sub

    <Fact>
    Public Sub WowLinkSwitchesDebugModeBothWays()
        ClickWowLink()
        Assert.Equal("DBF To CSV Converter", Form.Text)
        ClickWowLink()
        Assert.Equal("DBF To CSV Converter - Debug", Form.Text)
    End Sub

    <Fact>
    Public Sub BrowseFillsThePathWithTheChosenFolder()
        Dim Folder = Path.GetTempPath().TrimEnd(Path.DirectorySeparatorChar)
        Form.FolderBrowserDialog1.SelectedPath = Folder
        Dim Shown = ClickAndClose(Form.Button1)
        Assert.Single(Shown)
        Assert.Equal(Folder, Form.TextBox1.Text)
    End Sub
End Class
