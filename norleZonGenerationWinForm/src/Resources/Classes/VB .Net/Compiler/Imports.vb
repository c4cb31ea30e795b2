Option Strict Off
Option Explicit On

Imports System
Imports System.Collections
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml
Imports Microsoft.VisualBasic
