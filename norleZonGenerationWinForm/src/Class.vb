' Holds a sortable list of Table objects that can be looked up by name, plus three project
' wrappers built on VSProject that open, update and save project files. The business and
' data-access wrappers load an XML project document, create the project first if loading fails,
' and save it on Close only when IsChanged is set. The database wrapper reads a text project file
' and finds the nested folder named by the output path. AddFile inserts Script lines into that
' folder, and Close writes the text back. Open must run before AddFile, because AddFile uses the
' Lines, Content and FolderLine that Open sets.
Imports System
Imports System.Collections
Imports System.Text.RegularExpressions
Imports System.IO
#Region "Class"
Public Class Tables
    Inherits ArrayList

    Overloads Function Add(ByRef item As Table) As Integer
        Return MyBase.Add(item)
    End Function

    ''' <summary>
    ''' The match ignores case through ToUpper. If no table matches, the getter returns Nothing.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal name As String) As Table
        Get
            For Each table As Table In Me
                If table.Name.ToUpper = name.ToUpper Then
                    Return table
                End If
            Next
        End Get
    End Property

    Public Sub Sort()
        ' TableComparer compares names with VB string operators, so the order follows Option
        ' Compare, while Item lookup always ignores case.
        MyBase.Sort(New TableComparer)
    End Sub

End Class

Class TableComparer
    Implements IComparer
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim table1 As Table = x
        Dim table2 As Table = y

        If table1.Name < table2.Name Then
            Return -1
        ElseIf table1.Name = table2.Name Then
            Return 0
        Else
            Return 1
        End If
    End Function
End Class
#End Region

Public Class BusinesLogicProject
    Inherits VSProject

    Public Overloads Sub Open()
        Try
            ' If the load fails, a default path is stored in Project.BusinessProject when none is
            ' set, and the getter below then returns it. The project is created and loaded again,
            ' and a second failure is only logged.
            XmlProjectDocument.Load(ProjectSrc)
        Catch ex As Exception
            If ProjectSrc = "" Then Project.BusinessProject = Project.BusinessOutput + "\Business.vbproj"
            Create(ProjectSrc, Project.BusinessNamespace, Enums.ProjectTypes.Business)

            Try
                XmlProjectDocument.Load(ProjectSrc)
            Catch ex2 As Exception
                ErrorLog.Messages.Add(ex2.Message)
            End Try
        End Try
    End Sub

    Public Overloads Sub Close()
        Try
            If ProjectSrc <> "" And IsChanged Then
                XmlProjectDocument.Save(ProjectSrc)
            End If
        Catch ex As Exception
            ErrorLog.Messages.Add(ex.Message)
        End Try

    End Sub

    Public Shadows ReadOnly Property ProjectSrc() As String
        Get
            ' The path is read from Project.BusinessProject only while the base value is empty.
            ' After that it is kept.
            If MyBase.ProjectSrc = "" Then MyBase.ProjectSrc = Project.BusinessProject
            Return MyBase.ProjectSrc
        End Get
    End Property
End Class

Public Class DataAccessProject
    Inherits VSProject

    Public Overloads Sub Open()
        Try
            XmlProjectDocument.Load(ProjectSrc)
        Catch ex As Exception
            ' Works like the business project: the default path goes under ClassOutput when none
            ' is set, and a failed retry is only logged.
            If ProjectSrc = "" Then Project.DataProject = Project.ClassOutput + "\Data.vbproj"
            Create(ProjectSrc, Project.DataNamespace, Enums.ProjectTypes.Data)
            Try
                XmlProjectDocument.Load(ProjectSrc)
            Catch ex2 As Exception
                ErrorLog.Messages.Add(ex2.Message)
            End Try
        End Try
    End Sub

    Public Overloads Sub Close()
        Try
            If ProjectSrc <> "" And IsChanged Then
                XmlProjectDocument.Save(ProjectSrc)
            End If
        Catch ex As Exception
            ErrorLog.Messages.Add(ex.Message)
        End Try

    End Sub


    Public Shadows ReadOnly Property ProjectSrc() As String
        Get
            If MyBase.ProjectSrc = "" Then MyBase.ProjectSrc = Project.DataProject
            Return MyBase.ProjectSrc
        End Get
    End Property
End Class

Public Class DatabaseProject
    Inherits VSProject
#Region "Vars"
    ''' <summary>
    ''' FolderLine ends as the index of the first line inside the target folder, or -1 when no
    ''' folder matched. FolderIndex is a running total of line lengths.
    ''' </summary>
    Private FolderLine As Integer = 0
    Private FolderIndex As Integer = 0
    Private Lines() As String
    Private Content As String
#End Region

    Public Overloads Sub Open()
        Try
            If ProjectSrc <> "" Then
                Dim Found As Boolean = False
                FolderLine = 0

                Dim sr As New StreamReader(ProjectSrc)
                Content = sr.ReadToEnd
                sr.Close()

                ' The folder path is the part of OutputPath past the last separator of the
                ' DatabaseProject path. For example, with project C:\Db\Db.dbp and output
                ' C:\Db\Scripts\Tables, the cut starts at index 6 and gives {"Scripts","Tables"}.
                Dim str() As String = Project.Database.OutputPath.Substring(Project.Database.DatabaseProject.LastIndexOfAny("\/".ToCharArray()) + 1).Split("\/".ToCharArray())
                ' Lines are split on CRLF only, so a file with LF-only endings becomes one line.
                Lines = Regex.Split(Content, vbCrLf)
                Dim indent As Integer = 0
                For Each line As String In Lines
                    If line.IndexOf("Begin Folder = ") >= 0 Then
                        For i As Integer = 0 To UBound(str)
                            Dim folder As String = str(i)
                            ' A segment counts only when it is the next one expected (i = indent),
                            ' so the folders must appear in path order. Found is set when the last
                            ' segment matches.
                            If line.EndsWith("Begin Folder = """ & folder & """") And i = indent Then
                                indent += 1
                                If i = UBound(str) Then
                                    Found = True
                                End If
                            End If
                        Next
                        If Found = True Then
                            ' The trailing additions are skipped by Exit For, so the header's
                            ' length is added here.
                            FolderIndex += line.Length
                            Exit For
                        End If
                    End If
                    FolderLine += 1
                    FolderIndex += line.Length
                Next
                If Not Found Then
                    FolderLine = -1
                Else
                    FolderIndex += 1
                    FolderLine += 1
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub AddFile(ByVal filename As String)
        Dim oldFolder As Integer = FolderLine
        Dim oldFolderIndex As Integer = FolderIndex
        Dim spaces As Integer = 0
        Dim begin As String

        Try
            If FolderLine > 0 Then
                ' Returns early if the script is already listed. The scan stops at an End line
                ' that is not followed by a nested folder. If the scan reaches the last line,
                ' Lines(oldFolder + 1) throws, and the Catch leaves the content unchanged.
                For oldFolder = FolderLine To UBound(Lines)
                    Dim line As String = Lines(oldFolder)
                    oldFolderIndex += line.Length
                    If line.EndsWith("Script = """ & filename & """") Then
                        Exit Sub
                    ElseIf line.EndsWith("End") And Not Lines(oldFolder + 1).IndexOf("Begin Folder") >= 0 Then
                        Exit For
                    End If
                Next
                oldFolderIndex += 6

                ' The indent is the number of space-split pieces in the header plus 2. With four
                ' leading spaces, Begin Folder = "Tables" splits into 8 pieces, giving 10 spaces.
                If spaces = 0 Then spaces = Lines(FolderLine - 1).Split(" ").Length + 2
                For i As Integer = 0 To spaces - 1
                    begin += " "
                Next
                begin += "Script = """ & filename & """" & vbCrLf

                ' The script goes in as the folder's first line, after its header.
                Content = Content.Insert(String.Join(vbCrLf, Lines, 0, FolderLine).Length + 2, begin)
                ' Lines is split again so later calls see the new text. FolderLine is unchanged,
                ' so each later script is inserted above the earlier ones.
                Lines = Regex.Split(Content, vbCrLf)

                IsChanged = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Close()
        Try
            If ProjectSrc <> "\" And IsChanged Then
                Dim sw As New StreamWriter(ProjectSrc)
                sw.Write(Content)
                sw.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Shadows ReadOnly Property ProjectSrc() As String
        Get
            ' "\" marks a missing path. It is replaced once Project.Database.DatabaseProject has a
            ' value, and Close skips writing while it remains.
            If MyBase.ProjectSrc = "" Or MyBase.ProjectSrc = "\" Then MyBase.ProjectSrc = Project.Database.DatabaseProject
            If MyBase.ProjectSrc = "" Then MyBase.ProjectSrc = "\"
            Return MyBase.ProjectSrc
        End Get
    End Property
End Class
