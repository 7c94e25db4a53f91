' Converts each .dbf file in a folder the user picks into a same-named .csv file beside it,
' reading the tables through the Jet OLE DB dBase III provider. Button1 fills TextBox1 with the
' folder, and Button2 opens one connection on that folder, then for each file fills a DataSet,
' writes a quoted header and rows, and logs progress in TextBox2. When AppSettings.IsDebug() is
' true, each file is cut to at most five data rows. The link toggles that mode, and both the link
' and Load set the window title to match it.
Imports System.IO
Imports System.Data.OleDb


Public Class Form1

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            TextBox1.Text = FolderBrowserDialog1.SelectedPath()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If TextBox1.Text.Trim = String.Empty Then
            MsgBox("Path empty!", MsgBoxStyle.Information)
            Exit Sub
        End If

        TextBox2.Text = String.Empty

        Dim cbDBF As New OleDbConnectionStringBuilder()
        cbDBF.Provider = "Microsoft.Jet.OLEDB.4.0"
        ' With the dBase provider the folder itself is the data source and each .dbf file in it is
        ' read as a table.
        cbDBF.DataSource = TextBox1.Text
        cbDBF("Extended Properties") = "dBase III;"
        Dim cnDBF As New OleDbConnection(cbDBF.ConnectionString)
        Dim dbfFiles As String()
        Try
            cnDBF.Open()
            dbfFiles = Directory.GetFiles(TextBox1.Text, "*.dbf")
        Catch ex As Exception
            cnDBF.Close()
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Sub
        End Try
        ' An upper bound of -1 means the array is empty.
        If dbfFiles.GetUpperBound(0) = -1 Then
            cnDBF.Close()
            MsgBox("No DBF files found!", MsgBoxStyle.Information)
            Exit Sub
        End If
        For Each FileName In dbfFiles
            TextBox2.AppendText("Converting: " & FileName & vbCrLf)
            ' Lets TextBox2 repaint between files during a long run.
            Application.DoEvents()
            ' Cuts the four-character ".dbf" extension and the folder part, so C:\data\sales.dbf
            ' gives sales and then sales.csv in the same folder.
            FileName = FileName.Substring(0, FileName.Length - 4)
            FileName = FileName.Substring(FileName.LastIndexOf(Path.DirectorySeparatorChar) + 1)

            Dim csvFile As String = TextBox1.Text & "\" & FileName & ".csv"
            Dim swDBF As StreamWriter = File.CreateText(csvFile)

            Try
                ' The table is named by its file name, so the query reads the same file being
                ' logged; the brackets take a name with a space or other sign.
                Dim dbfQuery As String = "SELECT * FROM [" & FileName & ".dbf]"
                Dim dbfDA As New OleDbDataAdapter(dbfQuery, cnDBF)
                Dim dbfDS As New DataSet()
                dbfDA.Fill(dbfDS)

                ' A column gets a comma after it only if another follows: with three columns the
                ' counter reaches 2 and 3 (commas), then 4 (none).
                Dim ColumnsWritten As Integer = 1
                For Each column As DataColumn In dbfDS.Tables(0).Columns
                    swDBF.Write("""" & column.ColumnName & """")
                    ColumnsWritten += 1

                    If ColumnsWritten <= dbfDS.Tables(0).Columns.Count Then
                        swDBF.Write(", ")
                    End If
                Next
                swDBF.WriteLine()
                Dim RowsWritten As Integer = 1
                For Each row As DataRow In dbfDS.Tables(0).Rows
                    ColumnsWritten = 1
                    For Each column As DataColumn In dbfDS.Tables(0).Columns
                        ' Concatenating with an empty string turns DBNull into an empty field, and
                        ' inner quotes are doubled, so a"b is written as "a""b".
                        swDBF.Write("""" & Replace(row(ColumnsWritten - 1) & "", """", """""") & """")
                        ColumnsWritten += 1

                        If ColumnsWritten <= dbfDS.Tables(0).Columns.Count Then
                            swDBF.Write(", ")
                        End If
                    Next
                    swDBF.WriteLine()
                    RowsWritten += 1
                    ' RowsWritten is 6 after the fifth row, so debug mode stops there.
                    If AppSettings.IsDebug() And RowsWritten > 5 Then Exit For
                Next
            Catch ex As Exception
                ' Drops the partial CSV and logs the error in place of "done.".
                swDBF.Close()
                File.Delete(csvFile)
                TextBox2.AppendText("failed: " & ex.Message & vbCrLf)
                Continue For
            End Try

            swDBF.Close()
            TextBox2.AppendText("done." & vbCrLf)
            Application.DoEvents()
        Next
        cnDBF.Close()
        MsgBox("Done!", MsgBoxStyle.OkOnly, vbNullString)
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        AppSettings.SwitchDebug()
        If AppSettings.IsDebug() Then
            Text = "DBF To CSV Converter - Debug"
        Else
            Text = "DBF To CSV Converter"
        End If
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AppSettings.SetDataDir("Hm?")
        ' The form starts in debug mode, so the title shows Debug until the link is clicked.
        AppSettings.SetDebug(True)
        If AppSettings.IsDebug() Then
            Text = "DBF To CSV Converter - Debug"
        Else
            Text = "DBF To CSV Converter"
        End If
    End Sub
End Class
