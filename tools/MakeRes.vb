' Build tool: writes a Win32 .res file that holds one string resource (type 0xEBB, ID 101),
' the page's static markup, for the compiler's Win32Resource property.
Imports System.IO

Module MakeRes
    Sub Main(ByVal args As String())
        Dim data As Byte() = File.ReadAllBytes(args(0))
        Using w As New BinaryWriter(File.Create(args(1)))
            ' The empty entry that opens every .res file.
            WriteHeader(w, 0, 0, 0)
            WriteHeader(w, data.Length, &HEBB, 101)
            w.Write(data)
            w.Write(New Byte((4 - data.Length Mod 4) Mod 4 - 1) {})
        End Using
    End Sub

    Private Sub WriteHeader(ByVal w As BinaryWriter, ByVal dataSize As Integer, ByVal type As Integer, ByVal name As Integer)
        w.Write(dataSize)
        w.Write(32)
        w.Write(CUShort(&HFFFF)) : w.Write(CUShort(type))
        w.Write(CUShort(&HFFFF)) : w.Write(CUShort(name))
        w.Write(0)
        w.Write(CUShort(If(type = 0, 0, &H30)))
        w.Write(CUShort(0))
        w.Write(0)
        w.Write(0)
    End Sub
End Module
