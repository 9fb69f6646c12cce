''' <summary>Writes a .res file that holds one text file as Win32 resource 101 of type 0xEBB, where the page class's
''' ReadStringResource looks for its static markup. Arguments: the text file, the .res file.</summary>
Module StringResource
    Sub Main(ByVal Args As String())
        Dim Data As Byte() = IO.File.ReadAllBytes(Args(0))
        Using Writer As New IO.BinaryWriter(IO.File.Create(Args(1)))
            ' A .res file opens with an empty entry. Each entry: data size, header size, type and name as
            ' ordinals (0xFFFF then the number), then data version, flags, language, version, characteristics.
            For Each Entry As Integer() In {New Integer() {0, 0, 0}, New Integer() {Data.Length, &HEBB, 101}}
                Writer.Write(Entry(0))
                Writer.Write(32)
                Writer.Write((Entry(1) << 16) Or &HFFFF)
                Writer.Write((Entry(2) << 16) Or &HFFFF)
                Writer.Write(New Byte(15) {})
            Next
            Writer.Write(Data)
        End Using
    End Sub
End Module
