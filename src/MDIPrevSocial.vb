' Declares part of an MDI parent form built on the VBLibrary VB6 emulation layer: two private
' Boolean flags and a set of public menu arrays, each grouping VB6Menu items under one name so
' they can be reached by index. Nothing in this part assigns these fields, so each starts at its
' default until other code sets it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports System.ComponentModel
Imports VB6 = Microsoft.VisualBasic


<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class MDIPrevSocial
    Inherits VBLibrary.VB6MdiForm

#Region "Variáveis Private"
    ''' <summary>
    ''' Both flags start False, the Boolean default, until assigned.
    ''' </summary>
    Private fModuloBloqueado, fErroCargaMDI As Boolean
#End Region

#Region "Componentes do Form"
#End Region

    ''' <summary>
    ''' Stays Nothing until a component container is assigned to it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    'control array declarations for VB6 emulation
    Public mnuArqOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuCadOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuCadOpcParam As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuOperOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuRescOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnueSocialTipoEventos As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnueSocTabelas As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnueSocEventos As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnueSocMensal As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnueSocBnfPrev As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    ''' <summary>
    ''' Kept apart from mnueSocialTipoEventos, so its menu indexes are counted on their own.
    ''' </summary>
    Public mnueSocialTipoEventosCadINI As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuHistOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuRelatOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuCustomOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)
    Public mnuAjuOpc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)

End Class
