' Stands in for Windows Script Host's COM library (IWshRuntimeLibrary), which has no COM outside
' Windows. It holds only what NavTo calls: New WshShell, CreateShortcut(path) and TargetPath of a
' .url shortcut, read from the shortcut's INI text ([InternetShortcut], then URL=<target>).
Namespace IWshRuntimeLibrary

    Public Interface IWshURLShortcut
        ReadOnly Property TargetPath() As String
    End Interface

    Public Class WshShell
        Public Function CreateShortcut(ByVal PathLink As String) As IWshURLShortcut
            Return New WshURLShortcut(PathLink)
        End Function
    End Class

    Friend Class WshURLShortcut
        Implements IWshURLShortcut

        Private mPath As String

        Public Sub New(ByVal path As String)
            mPath = path
        End Sub

        Public ReadOnly Property TargetPath() As String Implements IWshURLShortcut.TargetPath
            Get
                Dim section As String = ""
                For Each line As String In System.IO.File.ReadAllLines(mPath)
                    line = line.Trim()
                    If line.StartsWith("[") Then
                        section = line
                    ElseIf section.Equals("[InternetShortcut]", StringComparison.OrdinalIgnoreCase) AndAlso line.StartsWith("URL=", StringComparison.OrdinalIgnoreCase) Then
                        Return line.Substring(4)
                    End If
                Next
                Return ""
            End Get
        End Property
    End Class
End Namespace
