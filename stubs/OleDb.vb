' A stand-in for the Jet dBase provider of System.Data.OleDb, which Mono does not implement. It
' reads dBase III tables from the folder that the connection names: each NAME.dbf file is a table,
' with its memo texts in NAME.dbt. Only the members that Form1 calls are here.
Imports System.Data.Common
Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace Global.System.Data.OleDb

    Public Class OleDbConnectionStringBuilder
        Inherits DbConnectionStringBuilder

        Public WriteOnly Property Provider As String
            Set(ByVal Value As String)
                Me("Provider") = Value
            End Set
        End Property

        Public Property DataSource As String
            Get
                Return CStr(Me("Data Source"))
            End Get
            Set(ByVal Value As String)
                Me("Data Source") = Value
            End Set
        End Property
    End Class

    Public Class OleDbConnection

        Friend ReadOnly Folder As String

        Public Sub New(ByVal ConnectionString As String)
            Folder = New OleDbConnectionStringBuilder With {.ConnectionString = ConnectionString}.DataSource
        End Sub

        Public Sub Open()
            If Not Directory.Exists(Folder) Then
                Throw New DirectoryNotFoundException("'" & Folder & "' is not a valid path.")
            End If
        End Sub

        ' Reads keep no file open, so there is nothing to release.
        Public Sub Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter

        Private ReadOnly Table As String
        Private ReadOnly Connection As OleDbConnection

        ' Takes the table from "SELECT * FROM NAME.dbf", or from "SELECT * FROM [NAME.dbf]" where
        ' the name holds a space or other sign, which SQL takes only in brackets.
        Public Sub New(ByVal SelectCommand As String, ByVal Connection As OleDbConnection)
            Table = SelectCommand.Substring(SelectCommand.ToUpperInvariant().LastIndexOf(" FROM ") + 6).Trim()
            If Table.StartsWith("[") AndAlso Table.EndsWith("]") Then
                Table = Table.Substring(1, Table.Length - 2)
            ElseIf Not Table.All(Function(C) Char.IsLetterOrDigit(C) OrElse C = "_"c OrElse C = "."c) Then
                Throw New InvalidOperationException("Syntax error in FROM clause.")
            End If
            Me.Connection = Connection
        End Sub

        Public Function Fill(ByVal DataSet As DataSet) As Integer
            Dim DbfFile = Path.ChangeExtension(Path.Combine(Connection.Folder, Table), ".dbf")
            Dim Data = File.ReadAllBytes(DbfFile)
            Dim Memo As Byte() = Nothing
            Dim Result = DataSet.Tables.Add("Table")
            Dim Types As New List(Of Char)
            Dim Lengths As New List(Of Integer)

            ' 32-byte field descriptors up to the 0x0D terminator.
            Dim Descriptor = 32
            While Data(Descriptor) <> &HD
                Dim NameLength = Array.IndexOf(Data, CByte(0), Descriptor, 11) - Descriptor
                If NameLength < 0 Then NameLength = 11
                Dim Type = ChrW(Data(Descriptor + 11))
                Result.Columns.Add(Encoding.Default.GetString(Data, Descriptor, NameLength), ColumnType(Type))
                Types.Add(Type)
                Lengths.Add(Data(Descriptor + 16))
                Descriptor += 32
            End While

            Dim Records = CInt(BitConverter.ToUInt32(Data, 4))
            Dim HeaderLength As Integer = BitConverter.ToUInt16(Data, 8)
            Dim RecordLength As Integer = BitConverter.ToUInt16(Data, 10)
            For Record = 0 To Records - 1
                Dim Offset = HeaderLength + Record * RecordLength
                ' A record starts with its flag: '*' marks a deleted one.
                If Data(Offset) = AscW("*"c) Then Continue For
                Offset += 1
                Dim Row = Result.NewRow()
                For Column = 0 To Types.Count - 1
                    Dim Value = Encoding.Default.GetString(Data, Offset, Lengths(Column))
                    Offset += Lengths(Column)
                    Value = If(Types(Column) = "C"c, Value.TrimEnd(" "c), Value.Trim())
                    If Value = String.Empty OrElse (Types(Column) <> "C"c AndAlso Value = "?") Then
                        Row(Column) = DBNull.Value
                    ElseIf Types(Column) = "M"c Then
                        If Memo Is Nothing Then Memo = File.ReadAllBytes(Path.ChangeExtension(DbfFile, ".dbt"))
                        ' The field holds the number of a 512-byte block; the text ends at 0x1A.
                        Dim Start = CInt(Value) * 512
                        Row(Column) = Encoding.Default.GetString(Memo, Start, Array.IndexOf(Memo, CByte(&H1A), Start) - Start)
                    Else
                        Row(Column) = ToValue(Types(Column), Value)
                    End If
                Next
                Result.Rows.Add(Row)
            Next
            Return Result.Rows.Count
        End Function

        Private Shared Function ColumnType(ByVal Type As Char) As Type
            Select Case Type
                Case "N"c, "F"c
                    Return GetType(Double)
                Case "D"c
                    Return GetType(Date)
                Case "L"c
                    Return GetType(Boolean)
                Case Else
                    Return GetType(String)
            End Select
        End Function

        Private Shared Function ToValue(ByVal Type As Char, ByVal Value As String) As Object
            Select Case Type
                Case "N"c, "F"c
                    Return Double.Parse(Value, CultureInfo.InvariantCulture)
                Case "D"c
                    Return Date.ParseExact(Value, "yyyyMMdd", CultureInfo.InvariantCulture)
                Case "L"c
                    Return "TtYy".Contains(Value)
                Case Else
                    Return Value
            End Select
        End Function
    End Class
End Namespace
