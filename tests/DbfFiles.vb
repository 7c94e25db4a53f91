Imports System.IO
Imports System.Text

' Writes small dBase III tables for the tests: NAME.dbf and, where memos are given, NAME.dbt.
Module DbfFiles

    ' Each field is "NAME TYPE LENGTH"; each record starts with its flag, " " or "*" for a deleted
    ' one, then the field values. Memo number N is stored in block N of the .dbt.
    Public Sub WriteTable(ByVal DbfFile As String, ByVal Fields As String(), ByVal Records As String()(), ParamArray Memos As String())
        Dim Specs = Fields.Select(Function(Field) Field.Split(" "c)).ToArray()
        Using Out As New BinaryWriter(File.Create(DbfFile))
            Out.Write(New Byte() {3, 126, 1, 1})
            Out.Write(Records.Length)
            Out.Write(CShort(32 + 32 * Specs.Length + 1))
            Out.Write(CShort(1 + Specs.Sum(Function(Spec) CInt(Spec(2)))))
            Out.Write(New Byte(19) {})
            For Each Spec In Specs
                Out.Write(Encoding.ASCII.GetBytes(Spec(0).PadRight(11, ChrW(0)) & Spec(1)))
                Out.Write(New Byte(3) {})
                Out.Write(CByte(Spec(2)))
                Out.Write(New Byte(14) {})
            Next
            Out.Write(CByte(&HD))
            For Each Record In Records
                Dim Text = Record(0)
                For Field = 0 To Specs.Length - 1
                    Dim Length = CInt(Specs(Field)(2))
                    Text &= If("NFM".Contains(Specs(Field)(1)), Record(Field + 1).PadLeft(Length), Record(Field + 1).PadRight(Length))
                Next
                Out.Write(Encoding.ASCII.GetBytes(Text))
            Next
        End Using
        If Memos.Length > 0 Then
            Dim Blocks = New Byte(512 * (Memos.Length + 1) - 1) {}
            For Memo = 0 To Memos.Length - 1
                Encoding.ASCII.GetBytes(Memos(Memo) & ChrW(&H1A) & ChrW(&H1A)).CopyTo(Blocks, 512 * (Memo + 1))
            Next
            File.WriteAllBytes(Path.ChangeExtension(DbfFile, ".dbt"), Blocks)
        End If
    End Sub
End Module
