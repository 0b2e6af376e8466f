''' <summary>A fresh copy of the stand-in's sample folder in a temporary folder.</summary>
Friend Module Sample
    Friend Function Copy() As String
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(root, "stubs"))
            ' Trimming the trailing slash makes GetDirectoryName return the parent folder, not the
            ' same one, so the climb toward "stubs" advances.
            root = Path.GetDirectoryName(root.TrimEnd("/"c))
        End While
        ' A hyphen-free GUID gives each call its own folder, and the trailing slash lets file
        ' names be appended directly.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "rplatnik-" & Guid.NewGuid().ToString("N")) & "/"
        Directory.CreateDirectory(dir)
        File.Copy(Path.Combine(root, "stubs/hostapi/c/reposit.60/projects/rplatnik/dane.sql"), dir & "dane.sql")
        Return dir
    End Function
End Module
