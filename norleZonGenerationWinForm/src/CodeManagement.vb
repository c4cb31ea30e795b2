' Shared helpers for a code generator: reading template text from a Resources folder near the
' running program, writing, appending and splicing generated text into files, cleaning
' identifiers, compiling generated Visual Basic source into libraries, editing existing VB files
' by plain text search, and running one SQL statement. The class has no fields, so no state passes
' between calls, and each method opens and closes its own streams. File writers that take a
' project and item path turn to a source control checkout when the target is read-only or cannot
' be opened. Most methods report failure by adding to ErrorLog.Messages or showing a message box
' rather than by throwing. Compile must run for the Data type before the Business type, because
' the Business build references the data library that the Data build copies into the business bin
' folder.
Option Explicit On 

Imports System.IO
Imports System.CodeDom.Compiler
Imports System.Text
Imports System.Text.RegularExpressions

Public Class CodeManagement

#Region " Get template code "
    ''' <summary>
    ''' Reads a whole template file as a string. The folder depends on where the program runs from,
    ''' and a missing file shows a message box and returns Nothing instead of raising an error.
    ''' </summary>
    Public Shared Function GetTemplate(ByVal sFilename As String) As String

        Dim oReader As StreamReader

        ' Example: a startup path of C:\App\bin makes the lookup C:\App\bin\..\Resources\name, so
        ' a build folder shares the project's Resources folder; any other startup path such as
        ' C:\App uses C:\App\Resources\name.
        If Not (Application.StartupPath.EndsWith("bin")) Then
            If File.Exists(Application.StartupPath & "\Resources\" & sFilename) Then
                oReader = New StreamReader(Application.StartupPath & "\Resources\" & sFilename)
            Else
                MsgBox("Missing template file:" & sFilename, MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Error")
                Exit Function
            End If
        Else
            If File.Exists(Application.StartupPath & "\..\Resources\" & sFilename) Then
                oReader = New StreamReader(Application.StartupPath & "\..\Resources\" & sFilename)
            Else
                MsgBox("Missing template file:" & sFilename, MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Error")
                Exit Function
            End If

        End If
        ' The result is set by assigning to the function name, and the reader is closed only after
        ' the full text is read.
        GetTemplate = oReader.ReadToEnd()
        oReader.Close()

    End Function
    ''' <summary>
    ''' Returns the string stored under the given key in a file-based resource set with base name
    ''' "Query.vb". The folder "." is relative to the process's current working directory, not the
    ''' startup path, so the result depends on where the process was started.
    ''' </summary>
    Public Shared Function GetResource(ByVal filename As String) As String

        Dim rm As System.Resources.ResourceManager
        rm = System.Resources.ResourceManager.CreateFileBasedResourceManager("Query.vb", ".", Nothing)
        Return rm.GetString(filename)

    End Function
#End Region

#Region " Save Template "
    ''' <summary>
    ''' destination is the local path and filePath is the item path in the source control database. Read-only
    ''' files are checked out before writing. Errors are shown in a message box, not thrown.
    ''' </summary>
    Public Shared Function Save(ByVal text As String, ByVal destination As String, ByVal project As VSProject, ByVal filePath As String)
        ' All failures, including a failed checkout, end in the message box below, so the caller
        ' cannot tell from the call whether the file was written.
        Try
            Dim stream As FileStream
            Dim writer As StreamWriter
            If IO.File.Exists(destination) Then
                ' Read-only state is found by looking for "ReadOnly" in the text form of the
                ' attribute flags, such as "ReadOnly, Archive".
                If IO.File.GetAttributes(destination).ToString.IndexOf("ReadOnly") >= 0 Then
                    Dim database As New nSafe.Database
                    database.Open(project.SourceControl.Source)
                    ' The checkout must happen before OpenWrite, since opening a read-only file
                    ' for writing fails.
                    database.Item(filePath).Checkout("nGeneration -> Auto generated changes", destination)
                End If
                ' OpenWrite keeps the old bytes, so the length is set to zero next; otherwise
                ' shorter new text would leave the tail of the old file behind. A failure while
                ' truncating is ignored and the write still goes ahead.
                stream = IO.File.OpenWrite(destination)
                Try
                    stream.SetLength(0)
                Catch ex As Exception
                End Try
            Else
                ' A missing parent folder is created first, because File.Create does not create
                ' folders.
                If Not Directory.Exists(Path.GetDirectoryName(destination)) Then Directory.CreateDirectory(Path.GetDirectoryName(destination))
                stream = IO.File.Create(destination)
            End If
            writer = New StreamWriter(stream)
            writer.Write(text)
            writer.Flush()
            ' Closing the writer also closes the underlying FileStream, so no separate close of
            ' the stream is needed here.
            writer.Close()
            writer = Nothing
        Catch Ex As Exception
            MsgBox(Ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Same steps as the String overload, but with no Try block: a failed checkout, open or
    ''' truncate goes up to the caller. The builder is written through its string form.
    ''' </summary>
    Public Shared Function Save(ByVal text As StringBuilder, ByVal destination As String, ByVal project As VSProject, ByVal filePath As String)
        Dim stream As FileStream
        If IO.File.Exists(destination) Then
            If IO.File.GetAttributes(destination).ToString.IndexOf("ReadOnly") >= 0 Then
                Dim database As New nSafe.Database
                database.Open(project.SourceControl.Source)
                database.Item(filePath).Checkout("nGeneration -> Auto generated changes", destination)
            End If
            stream = IO.File.OpenWrite(destination)
            stream.SetLength(0)
        Else
            If Not Directory.Exists(Path.GetDirectoryName(destination)) Then Directory.CreateDirectory(Path.GetDirectoryName(destination))
            stream = IO.File.Create(destination)
        End If
        Dim writer As New StreamWriter(stream)
        writer.Write(text)
        writer.Flush()
        writer.Close()
        writer = Nothing
    End Function
#End Region

#Region " General Purpose Routines "
    ''' <summary>
    ''' Writes text unless the file already exists and overwrite is False. Traced cases: file
    ''' missing gives a new file; file present with overwrite True deletes it and writes a new one;
    ''' file present with overwrite False writes nothing.
    ''' </summary>
    Public Shared Function Save(ByVal text As String, ByVal destination As String, Optional ByVal blowAway As Boolean = False, Optional ByVal overwrite As Boolean = True) As Boolean
        Dim stream As FileStream
        Dim writer As StreamWriter

        If Not File.Exists(destination) Or overwrite Then

            If File.Exists(destination) And (blowAway Or overwrite) Then
                Try
                    ' A failed delete is logged and the write is still tried below, on the file
                    ' that is still there.
                    File.Delete(destination)
                Catch ex As Exception
                    ErrorLog.Messages.Add(ex.Message)
                End Try
            End If
            Try
                If Not Directory.Exists(Path.GetDirectoryName(destination)) Then
                    Directory.CreateDirectory(Path.GetDirectoryName(destination))
                End If
                If Not File.Exists(destination) Then
                    stream = File.Create(destination)
                Else
                    ' Reached only when the file survived the delete above; OpenOrCreate opens it
                    ' without truncating.
                    stream = File.Open(destination, FileMode.OpenOrCreate)
                End If
                writer = New StreamWriter(stream)
                writer.Write(text)
                writer.Flush()
            Catch ex As Exception
                ' Every failure in this block is logged with the same access-denied text, whatever
                ' its actual cause.
                ErrorLog.Messages.Add("Access to the path """ & destination & """ is denied.")
            Finally
                ' The stream is closed only when a writer was created; a failure before that point
                ' skips this cleanup.
                If Not (IsNothing(writer)) Then
                    writer.Close()
                    writer = Nothing
                    stream.Close()
                    stream = Nothing
                End If
            End Try

        End If
    End Function
    Public Shared Function Append(ByVal text As String, ByVal destination As String, Optional ByVal project As VSProject = Nothing, Optional ByVal filePath As String = "") As Boolean
        Dim stream As FileStream
        Dim writer As StreamWriter
        Dim content As String = ""
        Try
            If Not Directory.Exists(Path.GetDirectoryName(destination)) Then
                Directory.CreateDirectory(Path.GetDirectoryName(destination))
            End If
            ' A new file simply receives the text; no reading or checkout is needed.
            If Not File.Exists(destination) Then
                stream = File.Create(destination)
            Else
                ' A failed open leads to a source control checkout using srcsafe.ini under the
                ' project's source folder, then the file is opened again; project is only needed on
                ' this path.
                Try
                    stream = File.Open(destination, FileMode.OpenOrCreate, FileAccess.ReadWrite)
                Catch ex As Exception
                    Dim database As New nSafe.Database
                    ' The database is opened from the srcsafe.ini file inside the project's source
                    ' control folder; if it does not open, the exception thrown below is caught by
                    ' the outer handler and logged as an access-denied message.
                    database.Open(project.SourceControl.Source & "\srcsafe.ini")
                    If database.IsOpen Then
                        database.Item(filePath).Checkout("nGeneration -> Auto generated changes.", destination)
                    Else
                        Throw New Exception("Unable to checkout file: " & destination)
                    End If
                    stream = File.Open(destination, FileMode.OpenOrCreate, FileAccess.ReadWrite)
                End Try
                ' Reading to the end leaves the stream position at the end of the existing
                ' content, which is what makes the write that follows append rather than
                ' overwrite.
                Dim reader As New StreamReader(stream)
                content = reader.ReadToEnd
            End If
            writer = New StreamWriter(stream)
            writer.Write(text)
            writer.Flush()
        Catch ex As Exception
            ErrorLog.Messages.Add("Access to the path """ & destination & """ is denied.")
        Finally
            If Not (IsNothing(writer)) Then
                writer.Close()
                writer = Nothing
                stream.Close()
                stream = Nothing
            End If
        End Try
    End Function
	''' <summary>
	''' Reads the whole file, applies the regular expression to it with text as the replacement, and
	''' writes the result back over the file. Example: content "A&lt;g&gt;old&lt;/g&gt;B", pattern
	''' "&lt;g&gt;.*&lt;/g&gt;", text "&lt;g&gt;new&lt;/g&gt;" gives "A&lt;g&gt;new&lt;/g&gt;B".
	''' With no match, the content is written back unchanged; a new file starts empty, so it stays
	''' empty unless the pattern matches an empty string.
	''' </summary>
	Public Shared Function Insert(ByVal text As String, ByVal destination As String, ByVal expression As Regex, Optional ByVal project As VSProject = Nothing, Optional ByVal filePath As String = "") As Boolean
        Dim existing As String = ""
        Dim stream As FileStream
        Dim writer As StreamWriter
        Try
            If Not Directory.Exists(Path.GetDirectoryName(destination)) Then
                Directory.CreateDirectory(Path.GetDirectoryName(destination))
            End If
            If Not File.Exists(destination) Then
                stream = File.Create(destination)
            Else
                Try
                    ' The open and checkout steps match Append: a failed open triggers a checkout
                    ' through srcsafe.ini and one more open.
                    stream = File.Open(destination, FileMode.OpenOrCreate, FileAccess.ReadWrite)
                Catch ex As Exception
                    Dim database As New nSafe.Database
                    database.Open(project.SourceControl.Source & "\srcsafe.ini")
                    If database.IsOpen Then
                        database.Item(filePath).Checkout("nGeneration -> Auto generated changes.", destination)
                    Else
                        Throw New Exception("Unable to checkout file: " & destination)
                    End If
                    stream = File.Open(destination, FileMode.OpenOrCreate, FileAccess.ReadWrite)
                End Try
                Dim reader As New StreamReader(stream)
                existing = reader.ReadToEnd
            End If
            'Do Replace
            text = expression.Replace(existing, text)
            'Do Save
            stream.SetLength(0)
            writer = New StreamWriter(stream)
            writer.Write(text)
            writer.Flush()
        Catch ex As Exception
            ErrorLog.Messages.Add("Access to the path """ & destination & """ is denied.")
        Finally
            If Not (IsNothing(writer)) Then
                writer.Close()
                writer = Nothing
                stream.Close()
                stream = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' Replaces every occurrence of one literal string in a file. The file is rewritten only when
    ''' at least one occurrence exists; otherwise it is left untouched. Errors are swallowed with
    ''' nothing logged.
    ''' </summary>
    Public Shared Sub Replace(ByVal filename As String, ByVal replaceWhat As String, ByVal replaceWith As String)
        Dim stream As FileStream
        Dim reader As StreamReader
        Dim contents As String
        Dim writer As StreamWriter

        Try
            stream = File.Open(filename, FileMode.OpenOrCreate, FileAccess.Read, FileShare.Read)
            reader = New StreamReader(stream)
            contents = reader.ReadToEnd
            ' The read stream is closed before the delete, since the file cannot be deleted while
            ' this stream holds it.
            stream.Close()
            If contents.IndexOf(replaceWhat) >= 0 Then
                contents = contents.Replace(replaceWhat, replaceWith)
                File.Delete(filename)
                ' CreateText writes UTF-8 into a new file made after the delete.
                writer = File.CreateText(filename)
                writer.Write(contents)
                writer.Flush()
            End If
        Catch Ex As Exception
        Finally
            If Not (IsNothing(writer)) Then writer.Close()
        End Try
    End Sub
	''' <summary>
	''' Replaces the region between the first startText and the first endText in the file with the
	''' matching region taken from text, keeping everything outside the markers. The text argument
	''' must contain both markers, with startText before endText.
	''' </summary>
	Public Shared Function Replace(ByVal text As String, ByVal destination As String, ByVal startText As String, ByVal endText As String, Optional ByVal project As VSProject = Nothing, Optional ByVal filePath As String = "") As Boolean
        Dim existing As String = ""
        Dim stream As FileStream
        Dim writer As StreamWriter
        Try
            If Not Directory.Exists(Path.GetDirectoryName(destination)) Then
                Directory.CreateDirectory(Path.GetDirectoryName(destination))
            End If
            If Not File.Exists(destination) Then
                stream = File.Create(destination)
            Else
                Try
                    stream = File.Open(destination, FileMode.OpenOrCreate, FileAccess.ReadWrite)
                Catch ex As Exception
                    Dim database As New nSafe.Database
                    database.Open(project.SourceControl.Source & "\srcsafe.ini")
                    If database.IsOpen Then
                        database.Item(filePath).Checkout("nGeneration -> Auto generated changes.", destination)
                    Else
                        Throw New Exception("Unable to checkout file: " & destination)
                    End If
                    stream = File.Open(destination, FileMode.OpenOrCreate, FileAccess.ReadWrite)
                Finally
                    ' This runs whether the first open worked or a checkout was needed. The whole
                    ' file is read here; it is emptied only just before the write, so a file missing
                    ' a marker is left as it was.
                    Dim reader As New StreamReader(stream)
                    existing = reader.ReadToEnd
                End Try
            End If
            'Do Replace
            ' A new or empty file takes the whole text.
            If existing = "" Then existing = text
            ' Only the end marker is checked in the file; a missing start marker makes IndexOf
            ' return -1, Substring then throws, and that failure is logged in the same way.
            If existing.IndexOf(endText) < 0 Then Throw New Exception("Missing " & endText & " in " & destination)
            ' Example: file "head//S old //E tail", text "x //S new //E y", markers "//S" and
            ' "//E" give before "head", after " tail" and region "//S new //E", so the file
            ' becomes "head//S new //E tail".
            Dim before As String = existing.Substring(0, existing.IndexOf(startText))
            Dim after As String = existing.Substring(existing.IndexOf(endText) + endText.Length)
            ' The length counts from the start marker through the end of the end marker, so both
            ' markers are kept in the result.
            text = text.Substring(text.IndexOf(startText), text.IndexOf(endText) - text.IndexOf(startText) + endText.Length)
            text = before & text & after
            'Do Save
            stream.SetLength(0)
            writer = New StreamWriter(stream)
            writer.Write(text)
            writer.Flush()
        Catch ex As Exception
            ErrorLog.Messages.Add("Access to the path """ & destination & """ is denied.")
        Finally
            If Not (IsNothing(writer)) Then
                writer.Close()
                writer = Nothing
                stream.Close()
                stream = Nothing
            ElseIf Not IsNothing(stream) Then
                stream.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' For a .vb file, the text replaces everything from the generated-code region header up to the
    ''' first line-break-plus-#End Region; for any other file the text is appended. A missing file
    ''' is created empty first, and any failure is logged.
    ''' </summary>
    Public Shared Function Insert(ByVal text As String, ByVal destination As String) As Boolean
        Try
            Dim oStream As FileStream
            If Not File.Exists(destination) Then File.Create(destination).Close()
            Dim srcreader As StreamReader = New StreamReader(destination)
            Dim existing As String = srcreader.ReadToEnd
            ' The reader is closed at once, so an edit below that fails does not leave the file
            ' open, and the delete further down can go ahead.
            srcreader.Close()
            srcreader = Nothing

            Dim oStartPos As Integer
            Dim oEndPos As Integer

            If destination.EndsWith(".vb") Then
                ' The region header itself is removed along with the old body, so the inserted
                ' text must bring its own header line.
                oStartPos = existing.IndexOf("#Region "" nGeneration 1.0 Generated Code """)
                ' This search starts at the beginning of the file, not at oStartPos, so it finds
                ' the first such line in the file.
                oEndPos = existing.IndexOf(vbCrLf & "#End Region")
                ' Example: existing "A#Region ...X" & vbCrLf & "#End Region" with text T becomes
                ' "A" & T & vbCrLf & "#End Region"; the line break and #End Region stay in place.
                existing = existing.Remove(oStartPos, oEndPos - oStartPos)
                existing = existing.Insert(oStartPos, text)
            Else
                existing = existing.Insert(existing.Length, text)
            End If
            ' The file is deleted and recreated so that no bytes of the old, possibly longer,
            ' content remain after the new text.
            File.Delete(destination)
            oStream = File.OpenWrite(destination)
            Dim writer As StreamWriter = New StreamWriter(oStream)
            writer.Write(existing)
            writer.Flush()
            writer.Close()
        Catch ex As Exception
            ErrorLog.Messages.Add(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Loads a template through GetTemplate, fills its {0}, {1} and later placeholders from Params
    ''' with String.Format, and writes the result over sSaveTo. Any literal braces in the template
    ''' must be doubled, or String.Format throws.
    ''' </summary>
    Public Shared Function SaveTemplate(ByVal sTemplateFile As String, ByVal sSaveTo As String, ByVal ParamArray Params() As String)
        Dim oStream As FileStream

        Dim sTemplate As String = GetTemplate(sTemplateFile)

        ' The old file is deleted first because OpenWrite does not truncate.
        If File.Exists(sSaveTo) Then
            File.Delete(sSaveTo)
        End If
        oStream = File.OpenWrite(sSaveTo)
        Dim writer As StreamWriter = New StreamWriter(oStream)
        writer.Write(String.Format(sTemplate, Params))
        writer.Flush()
        writer.Close()

    End Function
    ''' <summary>
    ''' Turns free text such as a column name into an identifier. Example: "Order Date-1" loses the
    ''' space and hyphen and becomes "OrderDate1"; "2nd Qtr" becomes "2ndQtr" and then "_ndQtr",
    ''' because the leading digit is replaced by the underscore rather than prefixed. Nothing or an
    ''' empty string returns "".
    ''' </summary>
    Public Shared Function CleanName(ByVal name As String, Optional ByVal language As Languages = Languages.VBNet) As String
        Try
            If Not IsNothing(name) AndAlso name.Length > 0 Then
                ' The pattern removes Unicode punctuation, math, currency, modifier and other
                ' symbols, all whitespace, hyphens and parentheses.
                name = Regex.Replace(name, "\p{Ps}|\p{Pe}|\p{Pi}|\p{Pf}|\p{Po}|\p{Sm}|\p{Sc}|\p{Sk}|\p{So}|\p{Zs}|\s|-|\(|\)", "")
                'Strip off left and right brackets if column was entered this way 
                If name.Substring(0, 1) = "[" Then
                    name = name.Substring(1)
                End If
                If name.Substring(name.Length - 1, 1) = "]" Then
                    name = name.Substring(0, name.Length - 1)
                End If
                ' Only the first character is tested; digits further in are kept.
                If IsNumeric(name.Substring(0, 1)) Then
                    name = "_" & name.Substring(1)
                End If
                If name <> "" Then
                    name = name.Replace(" ", "")
                End If
                ' Keyword matching compares upper-cased forms, so it is case-insensitive.
                Select Case language
                    Case Languages.VBNet
                        If UCase(name) = UCase("AddHandler") Or _
                            UCase(name) = UCase("AddressOf") Or _
                            UCase(name) = UCase("AndAlso") Or _
                            UCase(name) = UCase("Alias") Or _
                            UCase(name) = UCase("And") Or _
                            UCase(name) = UCase("Ansi") Or _
                            UCase(name) = UCase("As") Or _
                            UCase(name) = UCase("Assembly") Or _
                            UCase(name) = UCase("Auto") Or _
                            UCase(name) = UCase("Boolean") Or _
                            UCase(name) = UCase("ByRef") Or _
                            UCase(name) = UCase("Byte") Or _
                            UCase(name) = UCase("ByVal") Or _
                            UCase(name) = UCase("Call") Or _
                            UCase(name) = UCase("Case") Or _
                            UCase(name) = UCase("Catch") Or _
                            UCase(name) = UCase("CBool") Or _
                            UCase(name) = UCase("CByte") Or _
                            UCase(name) = UCase("CChar") Or _
                            UCase(name) = UCase("CDate") Or _
                            UCase(name) = UCase("CDec") Or _
                            UCase(name) = UCase("CDbl") Or _
                            UCase(name) = UCase("Char") Or _
                            UCase(name) = UCase("CInt") Or _
                            UCase(name) = UCase("Class") Or _
                            UCase(name) = UCase("CLng") Or _
                            UCase(name) = UCase("CObj") Or _
                            UCase(name) = UCase("Const") Or _
                            UCase(name) = UCase("CShort") Or _
                            UCase(name) = UCase("CSng") Or _
                            UCase(name) = UCase("CStr") Or _
                            UCase(name) = UCase("CType") Or _
                            UCase(name) = UCase("Date") Or _
                            UCase(name) = UCase("Decimal") Or _
                            UCase(name) = UCase("Declare") Or _
                            UCase(name) = UCase("Default") Or _
                            UCase(name) = UCase("Delegate") Or _
                            UCase(name) = UCase("Dim") Or _
                            UCase(name) = UCase("DirectCast") Or _
                            UCase(name) = UCase("Do") Or _
                            UCase(name) = UCase("Double") Or _
                            UCase(name) = UCase("Each") Or _
                            UCase(name) = UCase("Else") Or _
                            UCase(name) = UCase("ElseIf") Or _
                            UCase(name) = UCase("End") Or _
                            UCase(name) = UCase("Enum") Or _
                            UCase(name) = UCase("Erase") Or _
                            UCase(name) = UCase("Error") Or _
                            UCase(name) = UCase("Event") Or _
                            UCase(name) = UCase("Exit") Or _
                            UCase(name) = UCase("False") Or _
                            UCase(name) = UCase("Finally") Or _
                            UCase(name) = UCase("For") Or _
                            UCase(name) = UCase("Friend") Or _
                            UCase(name) = UCase("Function") Or _
                            UCase(name) = UCase("Get") Or _
                            UCase(name) = UCase("GetType") Or _
                            UCase(name) = UCase("GoTo") Or _
                            UCase(name) = UCase("Handles") Or _
                            UCase(name) = UCase("If") Or _
                            UCase(name) = UCase("Implements") Or _
                            UCase(name) = UCase("Imports") Or _
                            UCase(name) = UCase("In") Or _
                            UCase(name) = UCase("Inherits") Or _
                            UCase(name) = UCase("Integer") Or _
                            UCase(name) = UCase("Interface") Or _
                            UCase(name) = UCase("Is") Or _
                            UCase(name) = UCase("Let") Or _
                            UCase(name) = UCase("Lib") Or _
                            UCase(name) = UCase("Like") Or _
                            UCase(name) = UCase("Long") Or _
                            UCase(name) = UCase("Loop") Or _
                            UCase(name) = UCase("Me") Or _
                            UCase(name) = UCase("Mod") Or _
                            UCase(name) = UCase("Module") Or _
                            UCase(name) = UCase("MustInherit") Or _
                            UCase(name) = UCase("MustOverride") Or _
                            UCase(name) = UCase("MyBase") Or _
                            UCase(name) = UCase("MyClass") Or _
                            UCase(name) = UCase("Namespace") Or _
                            UCase(name) = UCase("New") Or _
                            UCase(name) = UCase("Next") Or _
                            UCase(name) = UCase("Not") Or _
                            UCase(name) = UCase("Nothing") Or _
                            UCase(name) = UCase("NotInheritable") Or _
                            UCase(name) = UCase("NotOverridable") Or _
                            UCase(name) = UCase("Object") Or _
                            UCase(name) = UCase("On") Or _
                            UCase(name) = UCase("Option") Or _
                            UCase(name) = UCase("Optional") Or _
                            UCase(name) = UCase("Or") Or _
                            UCase(name) = UCase("OrElse") Or _
                            UCase(name) = UCase("Overloads") Or _
                            UCase(name) = UCase("Overridable") Or _
                            UCase(name) = UCase("Overrides") Or _
                            UCase(name) = UCase("ParamArray") Or _
                            UCase(name) = UCase("Preserve") Or _
                            UCase(name) = UCase("Private") Or _
                            UCase(name) = UCase("Property") Or _
                            UCase(name) = UCase("Protected") Or _
                            UCase(name) = UCase("Public") Or _
                            UCase(name) = UCase("RaiseEvent") Or _
                            UCase(name) = UCase("ReadOnly") Or _
                            UCase(name) = UCase("ReDim") Or _
                            UCase(name) = UCase("REM") Or _
                            UCase(name) = UCase("RemoveHandler") Or _
                            UCase(name) = UCase("Resume") Or _
                            UCase(name) = UCase("Return") Or _
                            UCase(name) = UCase("Select") Or _
                            UCase(name) = UCase("Set") Or _
                            UCase(name) = UCase("Shadows") Or _
                            UCase(name) = UCase("Shared") Or _
                            UCase(name) = UCase("Short") Or _
                            UCase(name) = UCase("Single") Or _
                            UCase(name) = UCase("Static") Or _
                            UCase(name) = UCase("Step") Or _
                            UCase(name) = UCase("Stop") Or _
                            UCase(name) = UCase("String") Or _
                            UCase(name) = UCase("Structure") Or _
                            UCase(name) = UCase("Sub") Or _
                            UCase(name) = UCase("SyncLock") Or _
                            UCase(name) = UCase("Then") Or _
                            UCase(name) = UCase("Throw") Or _
                            UCase(name) = UCase("To") Or _
                            UCase(name) = UCase("True") Or _
                            UCase(name) = UCase("Try") Or _
                            UCase(name) = UCase("TypeOf") Or _
                            UCase(name) = UCase("Unicode") Or _
                            UCase(name) = UCase("Until") Or _
                            UCase(name) = UCase("Variant") Or _
                            UCase(name) = UCase("When") Or _
                            UCase(name) = UCase("While") Or _
                            UCase(name) = UCase("With") Or _
                            UCase(name) = UCase("WithEvents") Or _
                            UCase(name) = UCase("WriteOnly") Or _
                            UCase(name) = UCase("Xor") Then
                        End If
                End Select
            Else
                name = ""
            End If
        Catch Ex As Exception
            ' Any error is shown in a message box and the name as it stood at that moment is
            ' returned.
            MsgBox(Ex.Message)
        End Try
        Return name
    End Function
#End Region

#Region " Compile Code "
    ''' <summary>
    ''' Language choices passed to CleanName and Compile; All is zero.
    ''' </summary>
    Enum Languages
        All = 0
        CSNet = 1
        VBNet = 2
    End Enum

    ''' <summary>
    ''' Compiles generated source from the project into a class library on disk with the Visual
    ''' Basic provider. The build configuration must be exactly "Debug" or "Release"; any other
    ''' value returns without compiling or logging. Compiler messages and exceptions go to
    ''' ErrorLog.Messages.
    ''' </summary>
    Public Shared Sub Compile(ByVal project As Project, Optional ByVal language As Languages = Languages.VBNet, Optional ByVal projectType As norleZo.nGeneration.WinForm.Enums.ProjectTypes = norleZo.nGeneration.WinForm.Enums.ProjectTypes.Data)
        Try
            Dim compiler As ICodeCompiler
            Dim provider As New Microsoft.VisualBasic.VBCodeProvider
            Dim parameters As New CompilerParameters
            ' Warnings are reported at level 4 but never fail the build; only real errors stop the
            ' copy step below.
            parameters.TreatWarningsAsErrors = False
            parameters.WarningLevel = 4
            parameters.GenerateExecutable = False
            parameters.GenerateInMemory = False
			If project.BuildConfiguration = "Debug" Then
				parameters.IncludeDebugInformation = True
			ElseIf project.BuildConfiguration = "Release" Then
				parameters.IncludeDebugInformation = False
			Else
				Exit Sub
			End If
            Dim results As CompilerResults
			Select Case projectType
                Case Enums.ProjectTypes.Data
                    ' The file name has an optional root-namespace prefix. Example: RootNamespace
                    ' "Acme" with DataNamespace "Data" gives ClassOutput\bin\Acme.Data.dll; an
                    ' empty RootNamespace gives ClassOutput\bin\Data.dll.
                    parameters.OutputAssembly = project.ClassOutput & "\bin\" & IIf(project.RootNamespace <> "", project.RootNamespace & ".", "") & project.DataNamespace & ".dll"

                    If Not Directory.Exists(project.ClassOutput & "\bin") Then
                        Directory.CreateDirectory(project.ClassOutput & "\bin")
                    End If

                    Dim assemblies() As String = New String() {"System.dll", "System.Data.dll", "System.Xml.dll", "mscorlib.dll", "Microsoft.VisualBasic.dll"}
                    parameters.ReferencedAssemblies.AddRange(assemblies)

                    compiler = provider.CreateCompiler()

                    ' Every character of the data source except the last one is compiled. An empty
                    ' builder gives a length of -1, which throws and is logged.
                    results = compiler.CompileAssemblyFromSource(parameters, project.DataProjectSource.ToString(0, project.DataProjectSource.Length - 1))

                    If Not Directory.Exists(project.BusinessOutput & "\bin\") Then
                    	Directory.CreateDirectory(project.BusinessOutput & "\bin\")
                    End If

                    ' The data library, when it compiled, is copied into the business bin folder
                    ' because the Business case references it from there. Data must therefore be
                    ' compiled before Business.
                    If Not results.Errors.HasErrors Then File.Copy(project.ClassOutput & "\bin\" & IIf(project.RootNamespace <> "", project.RootNamespace & ".", "") & project.DataNamespace & ".dll", project.BusinessOutput & "\bin\" & IIf(project.RootNamespace <> "", project.RootNamespace & ".", "") & project.DataNamespace & ".dll", True)
					If parameters.IncludeDebugInformation And Not results.Errors.HasErrors Then
						' The symbol file exists only for a Debug build, so it is copied only
						' then, with the library, overwriting any earlier copy.
						File.Copy(project.ClassOutput & "\bin\" & IIf(project.RootNamespace <> "", project.RootNamespace & ".", "") & project.DataNamespace & ".pdb", project.BusinessOutput & "\bin\" & IIf(project.RootNamespace <> "", project.RootNamespace & ".", "") & project.DataNamespace & ".pdb", True)
					End If

				Case Enums.ProjectTypes.Business
                    parameters.OutputAssembly = project.BusinessOutput & "\bin\" & IIf(project.RootNamespace <> "", project.RootNamespace & ".", "") & project.BusinessNamespace & ".dll"
                    If Not Directory.Exists(project.BusinessOutput & "\bin") Then
                        Directory.CreateDirectory(project.BusinessOutput & "\bin")
                    End If

                    ' The data library is referenced by its copy in the business bin folder, the
                    ' path that the Data case writes to.
                    Dim assemblies() As String = New String() {project.BusinessOutput & "\bin\" & IIf(project.RootNamespace <> "", project.RootNamespace & ".", "") & project.DataNamespace & ".dll", "System.dll", "System.Data.dll", "System.Xml.dll", "mscorlib.dll", "Microsoft.VisualBasic.dll"}
                    parameters.ReferencedAssemblies.AddRange(assemblies)

                    compiler = provider.CreateCompiler()

                    results = compiler.CompileAssemblyFromSource(parameters, project.BusinessProjectSource.ToString())
			End Select

            ' The Errors collection also holds warnings, so warnings are logged here next to real
            ' errors.
            If results.Errors.Count > 0 Then
                Dim er As CompilerError

                For Each er In results.Errors
                    ErrorLog.Messages.Add(er.ErrorText)
                Next
            End If
        Catch ex As Exception
            ErrorLog.Messages.Add(ex.Message)
        End Try
    End Sub
#End Region

#Region " Dynamic VB File Modification "
    ''' <summary>
    ''' Adds a member to an existing VB file by text search when a member of that kind and name is
    ''' not already there, saving with delete-and-rewrite. Returns True only when the file was
    ''' changed, and False when nothing matched or an error was logged. Existence checks use an
    ''' upper-cased copy of the code, so they ignore case.
    ''' </summary>
    Public Shared Function Insert(ByVal text As String, ByVal filename As String, ByVal name As String, ByVal type As String) As Boolean
        Dim code As String
        Dim compare As String
        Try
            Dim reader As StreamReader = New StreamReader(filename)
            code = reader.ReadToEnd()
            reader.Close()
            compare = code.ToUpper()
        Catch Ex As Exception
        End Try
        Try
            If type = "Function" Then
                If compare.IndexOf("FUNCTION " & name.ToUpper) < 0 Then
                    ' Twelve is the length of "End Function", so the new function goes right after
                    ' the first function in the file.
                    code = code.Insert(code.IndexOf("End Function") + 12, vbCrLf & text & vbCrLf)
                    Save(code, filename, True)
                    Return True
                End If
            ElseIf type = "Sub" Then
                If compare.IndexOf("SUB " & name.ToUpper) < 0 Then
                    ' Seven is the length of "End Sub", so the new sub follows the first sub in
                    ' the file.
                    code = code.Insert(code.IndexOf("End Sub") + 7, vbCrLf & text & vbCrLf)
                    Save(code, filename, True)
                    Return True
                End If
            ElseIf type = "Property" Then
                If compare.IndexOf("PROPERTY [" & name.ToUpper & "]") < 0 And compare.IndexOf("PROPERTY " & name.ToUpper) < 0 Then
                    ' Properties go after the last property in the file, not the first.
                    code = code.Insert(code.LastIndexOf("End Property") + 12, vbCrLf & text & vbCrLf)
                    Save(code, filename, True)
                    Return True
                ElseIf compare.IndexOf("PROPERTY [" & name.ToUpper) >= 0 Then
                    Return False
                End If
            ElseIf type = "Declaration" Then
                If compare.IndexOf("DIM " & name.ToUpper) < 0 Then 'Assume that only one declaration of the object exists
                    ' The text is inserted one character before the first "End Class".
                    code = code.Insert(code.IndexOf("End Class") - 1, vbCrLf & text & vbCrLf)
                    Save(code, filename, True)
                    Return True
                End If
            ElseIf type = "SearchParameters" Then
                ' Replaces the parameter list of the first Search(Optional ...) signature and
                ' keeps ") As". Example: "Search(Optional a As Integer = 0) As DataSet" with text
                ' "ByVal id As Integer" becomes "Search(ByVal id As Integer) As DataSet".
                If code.IndexOf("Search(Optional") >= 0 Then
                    Dim prePos As Integer = code.IndexOf("Search(Optional")
                    Dim postPos As Integer = code.IndexOf(") As", prePos)
                    code = code.Remove(prePos, postPos - prePos)
                    code = code.Insert(prePos, "Search(" & text)
                    Save(code, filename, True)
                    Return True
                End If
            ElseIf type = "SearchOverload" Then
                ' Replaces the arguments of the first MyBase.Search call up to its first closing
                ' parenthesis. Example: "MyBase.Search(a, b)" with text "x" becomes
                ' "MyBase.Search(x)".
                If code.IndexOf("MyBase.Search(") >= 0 Then
                    Dim prePos As Integer = code.IndexOf("MyBase.Search(")
                    Dim postPos As Integer = code.IndexOf(")", prePos)
                    code = code.Remove(prePos, postPos - prePos)
                    code = code.Insert(prePos, "MyBase.Search(" & text)
                    Save(code, filename, True)
                    Return True
                End If
            ElseIf type = "PropertyComment" Then
                ' Comments out a property by prefixing each of its lines with an apostrophe, from
                ' the declaration up to but not including the END PROPERTY line. Positions are
                ' found in the upper-cased copy and applied to the original code.
                If compare.IndexOf("PROPERTY " & name.ToUpper) >= 0 Then
                    Dim prePos As Integer = compare.IndexOf("PROPERTY " & name.ToUpper)
                    Dim postPos As Integer = compare.IndexOf("END PROPERTY", prePos)
                    Dim oContent As String = code.Substring(prePos, postPos - prePos)
                    ' Adding a line break in front lets the Replace below prefix the first line as
                    ' well, and the two added characters are then removed. Example: "Property X" &
                    ' vbCrLf & " Get" becomes "'Property X" & vbCrLf & "' Get".
                    oContent = oContent.Insert(0, vbCrLf)
                    oContent = oContent.Replace(vbCrLf, vbCrLf & "'")
                    oContent = oContent.Remove(0, 2)
                    code = code.Remove(prePos, postPos - prePos)
                    code = code.Insert(prePos, oContent)
                    Save(code, filename, True)
                    Return True
                End If
            End If
        Catch ex As Exception
            ErrorLog.Messages.Add(ex.Message)
        End Try
        Return False
    End Function
#End Region

#Region " SQL Execution Routines "
    ''' <summary>
    ''' Runs one SQL text command that returns no rows. Returns False when opening the connection or
    ''' running the command throws, and True otherwise; the exception itself is discarded.
    ''' </summary>
    Public Shared Function ExecuteSql(ByVal sql As String, ByVal connectionString As String) As Boolean
        Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(connectionString)
        Dim ret As Boolean = True

        cmd.Connection = cn
        cmd.CommandType = CommandType.Text
        cmd.CommandText = sql

        Try
            cn.Open()
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ret = False
        Finally
            ' Runs whether or not the open succeeded; closing a connection that never opened does
            ' not throw, so the connection and command are always released.
            cmd.Connection.Close()
            cmd.Connection.Dispose()
            cmd.Dispose()
        End Try
        Return ret

    End Function
#End Region

End Class
