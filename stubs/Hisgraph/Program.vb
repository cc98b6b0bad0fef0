' Stand-in for Hisgraph.exe, the external "History Graph" viewer that the program starts as
' "Hisgraph.exe $<data file>". It shows the data file's name and how many points (lines
' "<index> <value>") it holds, in a window when there is a display, and prints the same on stdout.
Module Program
    Sub Main()
        Dim arg = Command()
        Dim path = arg.Substring(arg.IndexOf("$"c) + 1).Trim().Trim(""""c)
        If IO.Path.DirectorySeparatorChar = "/"c Then path = path.Replace("\"c, "/"c)
        Dim text As String
        If IO.File.Exists(path) Then
            Dim n = 0, k As Integer, v As Double
            For Each l In IO.File.ReadLines(path)
                Dim f = l.Split({" "c, ChrW(9), ","c}, StringSplitOptions.RemoveEmptyEntries)
                If f.Length = 2 AndAlso Integer.TryParse(f(0), k) AndAlso k >= 0 AndAlso
                    Double.TryParse(f(1), NumberStyles.Float, CultureInfo.InvariantCulture, v) Then n += 1
            Next
            text = IO.Path.GetFileName(path) & ": " & n & " points"
        Else
            text = "File not found: " & path
        End If
        Console.WriteLine(text)
        If String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY")) Then Return
        Dim frm As New Form With {.Text = "History Graph", .Width = 480, .Height = 120}
        frm.Controls.Add(New Label With {.Text = text, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
        Application.Run(frm)
    End Sub
End Module
