' Build step: writes a page's string resource (a text file) as a Win32 .res file whose one resource is named 101.
' Usage: StringResource <text file> <.res file>
Module Program

    Sub Main(args As String())
        Dim data As Byte() = IO.File.ReadAllBytes(args(0))
        Using writer As New IO.BinaryWriter(IO.File.Create(args(1)))
            ' An empty entry opens every .res file; then the resource: type &HEBB, name 101.
            For Each header As Integer() In {New Integer() {0, 0, 0}, New Integer() {data.Length, &HEBB, 101}}
                writer.Write(header(0))
                writer.Write(32)
                writer.Write(New UShort() {&HFFFF, CUShort(header(1)), &HFFFF, CUShort(header(2))}.SelectMany(AddressOf BitConverter.GetBytes).ToArray())
                writer.Write(New Byte(15) {})
            Next
            writer.Write(data)
            writer.Write(New Byte((4 - data.Length Mod 4) Mod 4 - 1) {})
        End Using
    End Sub

End Module
