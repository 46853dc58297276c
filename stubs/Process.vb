' Stands in for System.Diagnostics.Process, for this program's calls of Process.Start only. Mono
' cannot open a document or URL with Process.Start (it throws Win32Exception), so a file or URL
' goes to xdg-open, and a program is run through Microsoft.VisualBasic's Shell. Being declared in
' the program's own source, this class is taken before the framework's by every caller.
Namespace Global.System.Diagnostics
    Friend Class Process
        ''' <summary>Opens a document or URL, such as "file:///" and the full path of a page, with
        ''' the desktop's handler.</summary>
        Public Shared Sub Start(ByVal fileName As String)
            Shell("xdg-open """ & fileName & """")
        End Sub

        ''' <summary>Runs a program found on the PATH with one argument, quoted unless the caller
        ''' quoted it already.</summary>
        Public Shared Sub Start(ByVal fileName As String, ByVal arguments As String)
            If Not arguments.StartsWith("""") Then arguments = """" & arguments & """"
            Shell(fileName & " " & arguments)
        End Sub
    End Class
End Namespace
