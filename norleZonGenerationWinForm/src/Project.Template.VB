Public Class VSProject
    Protected Friend Project As Project
    Protected Friend XmlProjectDocument As New Xml.XmlDocument

    Public ProjectSrc As String, ProjectName As String, IsChanged As Boolean = False
    Private _SourceControl As SourceControlProject

    ''' <summary>
    ''' Adds a class to the project content.
    ''' </summary>
    ''' <param name="relPath">Relative path of the class from the root path of the project.</param>
    ''' <param name="subType">The type of file. Default as 'Code' which are all dependent files.</param>
    ''' <param name="buildAction">The action taken by the compiler when it finds this file.</param>
    ''' <param name="dependentUpon">The instantiated class the file is dependent upon.</param>
    ''' <param name="designTime">Indicates that the file is used or needed at design time.</param>
    ''' <param name="autoGen">Indicates whether the file was automatically generated.</param>
    ''' <param name="generator">The type of class that generated the file.</param>
    ''' <param name="lastGenOutput">The file that generated the file.</param>
    ''' <remarks>The XmlDocument of the project will be modified by reference. You will need to save the file from memory to the disk.</remarks>
    Public Sub AddClass(ByVal relPath As String, Optional ByVal subType As String = "Code", Optional ByVal buildAction As String = "Compile", Optional ByVal dependentUpon As String = "", Optional ByVal designTime As Boolean = False, Optional ByVal autoGen As Boolean = False, Optional ByVal generator As String = "", Optional ByVal lastGenOutput As String = "")
        If ProjectSrc <> "" Then
            Try

                Dim xFiles As Xml.XmlNodeList, xFile As Xml.XmlNode = Nothing, newFile As Xml.XmlElement, _
                     relPathAttr, subTypeAttr, buildActionAttr, dependentUponAttr, designTimeAttr, autoGenAttr, generatorAttr, lastGenOutputAttr As Xml.XmlAttribute
                xFiles = XmlProjectDocument.GetElementsByTagName("File")

                If xFiles.Count > 0 Then

                    For Each xFile In xFiles
                        If Not IsNothing(xFile.Attributes.GetNamedItem("RelPath")) AndAlso xFile.Attributes.GetNamedItem("RelPath").Value = relPath Then
                            Exit Sub
                        End If
                    Next

                    newFile = XmlProjectDocument.CreateElement("File")

                    relPathAttr = XmlProjectDocument.CreateAttribute("RelPath")
                    subTypeAttr = XmlProjectDocument.CreateAttribute("SubType")
                    buildActionAttr = XmlProjectDocument.CreateAttribute("BuildAction")
                    dependentUponAttr = XmlProjectDocument.CreateAttribute("DependentUpon")
                    designTimeAttr = XmlProjectDocument.CreateAttribute("DesignTime")
                    autoGenAttr = XmlProjectDocument.CreateAttribute("AutoGen")
                    generatorAttr = XmlProjectDocument.CreateAttribute("Generator")
                    lastGenOutputAttr = XmlProjectDocument.CreateAttribute("LastGenOutput")

                    relPathAttr.Value = relPath
                    subTypeAttr.Value = subType
                    buildActionAttr.Value = buildAction
                    dependentUponAttr.Value = dependentUpon
                    designTimeAttr.Value = CStr(designTime)
                    autoGenAttr.Value = CStr(autoGen)
                    generatorAttr.Value = generator
                    lastGenOutputAttr.Value = lastGenOutput

                    newFile.Attributes.Append(relPathAttr)
                    If subType <> "" Then newFile.Attributes.Append(subTypeAttr)
                    newFile.Attributes.Append(buildActionAttr)
                    If dependentUpon <> "" Then newFile.Attributes.Append(dependentUponAttr)
                    If designTime Then newFile.Attributes.Append(designTimeAttr)
                    If autoGen Then newFile.Attributes.Append(autoGenAttr)
                    If generator <> "" Then newFile.Attributes.Append(generatorAttr)
                    If lastGenOutput <> "" Then newFile.Attributes.Append(lastGenOutputAttr)

                    XmlProjectDocument.GetElementsByTagName("Include").Item(0).AppendChild(newFile)

                    IsChanged = True
                End If

            Catch ex As Exception
                ErrorLog.Messages.Add(ex.Message)
            End Try
        End If
    End Sub

    Public Sub Create(ByVal path As String, ByVal projectNamespace As String, ByVal projectType As Enums.ProjectTypes)
        Dim code As String
        code = CodeManagement.GetTemplate("Classes\VB .Net\Project\Version 2003\ClassProject.xml")

        code = String.Format(code, System.Guid.NewGuid, _
                            Project.RootNamespace & "." & projectNamespace, _
                            CodeManagement.CleanName(Project.RootNamespace, Languages.VBNet))

        ProjectName = code.Substring(code.LastIndexOf("\") + 1)

        If projectType = Enums.ProjectTypes.Business Then
            Dim xProject As New Xml.XmlDocument
            xProject.LoadXml(code)
            Dim xReferences As Xml.XmlNodeList = xProject.GetElementsByTagName("References")
            Dim xReference As Xml.XmlElement = xProject.CreateElement("Reference")
            Dim xName As Xml.XmlAttribute = xProject.CreateAttribute("Name")
            Dim xAssemblyName As Xml.XmlAttribute = xProject.CreateAttribute("AssemblyName")
            Dim xHintPath As Xml.XmlAttribute = xProject.CreateAttribute("HintPath")

            xName.Value = Project.RootNamespace & "." & Project.DataNamespace
            xAssemblyName.Value = Project.RootNamespace & "." & Project.DataNamespace
            xHintPath.Value = Project.ClassOutput & "\bin\" & Project.RootNamespace & "." & Project.DataNamespace & ".dll"

            xReference.Attributes.Append(xName)
            xReference.Attributes.Append(xAssemblyName)
            xReference.Attributes.Append(xHintPath)

            xReferences.Item(0).AppendChild(xReference)

            code = xProject.OuterXml
        End If


        CodeManagement.Save(code, path, False, True)

        code = CodeManagement.GetTemplate("Classes\VB .Net\Project\Version 2003\AssemblyInfo.vb")

        code = String.Format(code, _
            "", _
            "", _
            "", _
            "", _
            "", _
            "", _
            System.Guid.NewGuid, _
            "1.0.*")

        CodeManagement.Save(code, path.Substring(0, path.LastIndexOfAny("\/".ToCharArray()) + 1) & "AssemblyInfo.vb", False, True)

    End Sub

    Public ReadOnly Property SourceControl() As SourceControlProject
        Get
            If IsNothing(_SourceControl) OrElse _SourceControl.Project = "" OrElse _SourceControl.Source = "" Then
                _SourceControl = New SourceControlProject
                _SourceControl.Open(ProjectSrc)
            End If
            Return _SourceControl
        End Get
    End Property

End Class
