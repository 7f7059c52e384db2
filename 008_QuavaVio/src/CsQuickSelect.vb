' Partial Windows Forms dialog holding a color, line thickness, line style, selection modifier
' mode and entity list; it builds its controls through the designer's InitializeComponent and
' releases the designer's component container on dispose.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports QuavaVio.My.Resources
Imports CsLanguage
Imports WW.Cad.Model
Imports WW.Cad.Model.Tables
Imports WW.Math
Imports Spire.Pdf.Security
Imports System.Drawing.Drawing2D
Imports Xceed.Wpf.Toolkit.Primitives

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CsQuickSelect
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Dim valueColor As New CsColor
    Dim valueThickness As New CsLineThickness
    ''' <summary>
    ''' Unlike the fields around it, line style is not created here, so it keeps its type's default
    ''' until assigned.
    ''' </summary>
    Dim valueLineStyle As CsLineStyle
    ''' <summary>
    ''' The selection modifier starts as Overwrite.
    ''' </summary>
    Dim selMode As CsSelectionModifierMode = CsSelectionModifierMode.Overwrite
    ''' <summary>
    ''' The entity list starts empty rather than Nothing.
    ''' </summary>
    Dim entTotal As New List(Of CsEntity)

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit dispose, and only if the designer
            ' created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form's cleanup still runs if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
