Imports WW.Cad.Model.Entities
Imports WW.Math
Imports System.Windows.Interop
Imports WW.Math.Geometry
Imports System.Windows
Imports WW.Cad.Model
Imports System.Windows.Controls
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports System.Deployment.Application
Imports System.Data.SqlClient
Imports Microsoft.STD.PDB
Imports WW.Cad.Geometry
Imports WW.Cad.Model.Objects
Imports Microsoft.Win32
Imports WW.Actions
Imports WW.Cad.Drawing.GDI
Imports WW.Cad.Base
Imports System.Data.OleDb
Imports WW.Math.Collections
Imports System.Printing
Imports System.Drawing.Printing
Imports Spire.Pdf

Partial Public Class CsApplication
    Inherits System.Windows.Window

#Region "design"

#End Region

End Class
