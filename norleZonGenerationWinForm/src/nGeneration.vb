' Declares enumerations for target databases, output languages, stored procedure kinds and project
' types, plus an interface for theme-aware objects.
Option Strict On
Option Explicit On

Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports System.Web.UI.WebControls
Imports System.Resources

Public Enum Databases
    SQLServer2000
    SQLServer7
    MSDE
    Oracle
End Enum

Public Enum Languages
    VBNet
    CSharp
End Enum

Public Enum StoredProcedureTypes
    ''' <summary>
    ''' Brackets let the keywords Select and Delete serve as member names.
    ''' </summary>
    [Select]
    Insert
    Update
    [Delete]
    Search
End Enum

Public Interface IThemed
    Property Theme() As ThemeStyle
End Interface

Namespace Enums
Public Enum ProjectTypes
    Data
    Business
End Enum
End Namespace
