Public Class SourceControlProject
    Public Source As String
    Public Project As String
    Private Content As String

    Public Sub Open(ByVal path As String, ByVal projectFile As String)
        Try
            Dim sr As New IO.StreamReader(path & "\mssccprj.scc")
            Content = sr.ReadToEnd()
            sr.Close()

            Dim lines() As String = Text.RegularExpressions.Regex.Split(Content, vbCrLf)

            Dim element As Integer = 0

            For Each line As String In lines
                If line = "[" & projectFile & "]" Then
                    Source = lines(element + 1).Substring(16, lines(element + 1).Length - 17)
                    Project = lines(element + 2).Substring(20, lines(element + 2).IndexOf(""",") - 20)
                    Exit Sub
                End If
                element += 1
            Next

        Catch ex As Exception
        End Try
    End Sub

    Public Sub Open(ByVal source As String)
        If source <> "" Then
            Open(source.Substring(0, source.LastIndexOfAny("\/".ToCharArray())), source.Substring(source.LastIndexOfAny("\/".ToCharArray()) + 1))
        End If
    End Sub

    Public Sub Checkout(ByVal file As String, ByVal workingFile As String)
        If IO.File.GetAttributes(file).ToString.IndexOf("ReadOnly") >= 0 Then
            Dim db As New nSafe.Database()
            db.Open(Source)
            db.Item(Me.Project & "/" & workingFile).Checkout("nGeneration -> Auto generated changes", file)
        End If
    End Sub

End Class
