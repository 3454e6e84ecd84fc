' Wraps the page's markup (args(0)) into a Win32 resource file (args(1)) for the compiler: the page's
' string resource, type 0xEBB and id 101, that the host reads from the page's assembly.
Module Program
    Sub Main(args As String())
        Dim data As Byte() = IO.File.ReadAllBytes(args(0))
        Using writer As New IO.BinaryWriter(IO.File.Create(args(1)))
            ' An empty entry opens every .res file; then the string resource's header and its bytes.
            For Each entry As Integer() In {New Integer() {0, 0, 0}, New Integer() {data.Length, &HEBB, 101}}
                writer.Write(entry(0))
                writer.Write(32)
                writer.Write(&HFFFFS)
                writer.Write(CShort(entry(1)))
                writer.Write(&HFFFFS)
                writer.Write(CShort(entry(2)))
                writer.Write(New Byte(15) {})
            Next
            writer.Write(data)
        End Using
    End Sub
End Module
