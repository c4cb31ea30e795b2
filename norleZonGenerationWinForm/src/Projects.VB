Public Class Projects
    Inherits ArrayList

    Public XmlProjects As New Xml.XmlDocument
    Private XmlFilename As String

    Public Overloads Function Add(ByVal value As Project) As Integer
        If Not value.ID.Equals(System.Guid.Empty) Then
            For Each proj As Project In Me
                If proj.ID.Equals(value.ID) Then Throw New Exception("Solution already exists")
            Next
        End If
        Return MyBase.Add(value)
    End Function

    Default Public Shadows Property Item(ByVal index As Integer) As Project
        Get
            Return MyBase.Item(index)
        End Get
        Set(ByVal Value As Project)
            MyBase.Item(index) = Value
        End Set
    End Property

    Default Public Shadows ReadOnly Property Item(ByVal id As Guid) As Project
        Get
            For Each proj As Project In Me
                If proj.ID.Equals(id) Then Return proj
            Next

        End Get
    End Property

    Public Function Open(ByVal filename As String)
        If filename <> "" Then
            Clear()

            XmlFilename = filename
            If Not IO.File.Exists(filename) Then
                XmlProjects.InnerXml = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf & _
                    "<Solutions Version=""2.0""></Solutions>"

                XmlProjects.Save(filename)
            End If

            XmlProjects.Load(filename)
            XmlProjects.Normalize()
            Dim xProj As Xml.XmlNode
            For Each xProj In XmlProjects.GetElementsByTagName("Solution")

                Dim proj As New Project
                proj.Parent = Me
                Dim lang As String = xProj.Attributes("ClassLanguage").Value.ToUpper
                If lang = "VISUAL BASIC .NET" Then proj.ClassLanguage = Languages.VBNet Else proj.ClassLanguage = Languages.CSharp
                proj.Name = xProj.Attributes("Name").Value
                proj.Src = xProj.Attributes("Src").Value

                If Not IsNothing(xProj.Attributes("DataAccessPath")) Then _
                    proj.ClassOutput = xProj.Attributes("DataAccessPath").Value

                If Not IsNothing(xProj.Attributes("DataAccessProjectPath")) Then _
                    proj.DataProject = xProj.Attributes("DataAccessProjectPath").Value

                If Not IsNothing(xProj.Attributes("BusinessLogicPath")) Then _
                    proj.BusinessOutput = xProj.Attributes("BusinessLogicPath").Value

                If Not IsNothing(xProj.Attributes("BusinessLogicProjectPath")) Then _
                    proj.BusinessProject = xProj.Attributes("BusinessLogicProjectPath").Value

                If IsNothing(proj.Database) Then proj.Database = New Database
                If Not IsNothing(xProj.Attributes("DatabasePath")) Then _
                    proj.Database.OutputPath = xProj.Attributes("DatabasePath").Value

                If Not IsNothing(xProj.Attributes("DatabaseProjectPath")) Then _
                    proj.Database.DatabaseProject = xProj.Attributes("DatabaseProjectPath").Value

                Me.Add(proj)

            Next

        End If

    End Function

    Public Function Create(ByVal filename As String)
        Dim XmlProjects As New Xml.XmlDocument
        XmlProjects.InnerXml = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf & _
            "<Solutions Version=""1.0"" xmlns=""http://schemas.norleZo.example/nGeneration/Solutions.xsd"">" & vbCrLf & _
            "</Solutions>"
        XmlProjects.Save(filename)
    End Function

    Public Function Create(ByVal name As String, ByVal language As Languages, ByVal src As String) As Project
        Dim proj As New Project
        With proj
            .Name = name
            .ID = System.Guid.NewGuid
            .ClassLanguage = language
            .Src = src
            .CreatedOn = Now
            .UpdatedOn = Now
            .Parent = Me
            .Save()
        End With
        Me.Add(proj)
        Return proj
    End Function

    Public Function Save()
        Dim errOccured As Boolean = False
        Try

            Dim attr As Xml.XmlAttribute = XmlProjects.CreateAttribute("Version")
            attr.Value = "1.0"
            XmlProjects.DocumentElement.RemoveAll()
            XmlProjects.DocumentElement.Attributes.Append(attr)

            Dim proj As Project
            For Each proj In Me
                Dim xSolution As Xml.XmlElement = XmlProjects.CreateElement("Solution")

                Dim xName, xClassLanguage, xCreatedOn, xUpdatedOn, xSrc, _
                    xDataAccessPath, xBusinessLogicPath, xDatabasePath, _
                    xDataAccessProjectPath, xBusinessLogicProjectPath, _
                    xDatabaseProjectPath As Xml.XmlAttribute

                xName = XmlProjects.CreateAttribute("Name")
                xClassLanguage = XmlProjects.CreateAttribute("ClassLanguage")
                xCreatedOn = XmlProjects.CreateAttribute("CreatedOn")
                xUpdatedOn = XmlProjects.CreateAttribute("UpdatedOn")
                xSrc = XmlProjects.CreateAttribute("Src")
                xDataAccessPath = XmlProjects.CreateAttribute("DataAccessPath")
                xBusinessLogicPath = XmlProjects.CreateAttribute("BusinessLogicPath")
                xDatabasePath = XmlProjects.CreateAttribute("DatabasePath")
                xDataAccessProjectPath = XmlProjects.CreateAttribute("DataAccessProjectPath")
                xBusinessLogicProjectPath = XmlProjects.CreateAttribute("BusinessLogicProjectPath")
                xDatabaseProjectPath = XmlProjects.CreateAttribute("DatabaseProjectPath")

                xName.Value = proj.Name

                Select Case proj.ClassLanguage
                    Case Languages.VBNet
                        xClassLanguage.Value = "Visual Basic .Net"
                    Case Languages.CSharp
                        xClassLanguage.Value = "C#"
                End Select

                xCreatedOn.Value = proj.CreatedOn
                xUpdatedOn.Value = proj.UpdatedOn

                xSrc.Value = proj.Src
                xDataAccessPath.Value = proj.ClassOutput
                xBusinessLogicPath.Value = proj.BusinessOutput
                xDatabasePath.Value = proj.Database.OutputPath

                xDataAccessProjectPath.Value = proj.DataProject
                xBusinessLogicProjectPath.Value = proj.BusinessProject
                xDatabaseProjectPath.Value = proj.Database.DatabaseProject

                xSolution.Attributes.Append(xName)
                xSolution.Attributes.Append(xClassLanguage)
                xSolution.Attributes.Append(xCreatedOn)
                xSolution.Attributes.Append(xUpdatedOn)
                xSolution.Attributes.Append(xSrc)
                xSolution.Attributes.Append(xDataAccessPath)
                xSolution.Attributes.Append(xBusinessLogicPath)
                xSolution.Attributes.Append(xDatabasePath)
                xSolution.Attributes.Append(xDataAccessProjectPath)
                xSolution.Attributes.Append(xBusinessLogicProjectPath)
                xSolution.Attributes.Append(xDatabaseProjectPath)

                XmlProjects.DocumentElement.AppendChild(xSolution)

            Next


        Catch ex As Exception
            errOccured = True

        Finally
            If Not errOccured Then XmlProjects.Save(XmlFilename)
        End Try

    End Function

End Class
