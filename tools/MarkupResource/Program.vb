Imports System.IO

''' <summary>
''' Writes a Win32 .res file holding one file as the string resource that ASP.NET page classes
''' read: an empty 32-byte entry, then the file as resource type 0xEBB, name 101, language 0.
''' Usage: MarkupResource source target
''' </summary>
Module Program

    Sub Main(args As String())
        Using w As New BinaryWriter(File.Create(args(1)))
            For Each entry As Byte() In {New Byte() {}, File.ReadAllBytes(args(0))}
                Dim isMarkup As Boolean = entry.Length > 0
                w.Write(entry.Length)
                w.Write(32)
                w.Write(&HFFFFUS) : w.Write(CUShort(If(isMarkup, &HEBB, 0)))
                w.Write(&HFFFFUS) : w.Write(CUShort(If(isMarkup, 101, 0)))
                w.Write(0) : w.Write(0US) : w.Write(0US) : w.Write(0) : w.Write(0)
                w.Write(entry)
                w.Write(New Byte((4 - entry.Length Mod 4) Mod 4 - 1) {})
            Next
        End Using
    End Sub

End Module
