''' <summary>
''' File types of Yamaha MIDI style files, shared by the file dialog and the folder listing.
''' </summary>
Public Module YamahaCommon

    ''' <summary>
    ''' Lower-case extensions without the dot, as listfiles compares them.
    ''' </summary>
    Public exts() As String = {"sty", "prs", "pst", "pcs", "sst", "bcs", "fps", "scp"}

    ''' <summary>
    ''' OpenFileDialog filter for a single style file.
    ''' </summary>
    Public validStyleExtensions As String = "Style Files(*.sty;*.prs;*.pst;*.pcs;*.sst;*.bcs;*.fps;*.scp)|*.sty;*.prs;*.pst;*.pcs;*.sst;*.bcs;*.fps;*.scp"

End Module
