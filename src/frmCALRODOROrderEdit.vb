' Declares the per-instance state of a Windows Form and its construction and disposal. Fields hold
' text values, customer, UPC and item collections, loading and change flags, header names paired
' with lengths, and the current selection. The constructor builds the designer controls, and
' Dispose releases the component container before the base form.
Imports ChilkatDotNet2

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCALRODOROrderEdit
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Declarations"

	Private mstrError As String = ""
	Private mstrMessage As String = ""
	Private mstrOrdNum As String = ""
	Private mstrFilename As String = ""

	''' <summary>
	''' Left as Nothing until assigned, like mobjItem and mclsBarCodes; the other collections exist
	''' from construction.
	''' </summary>
	Private mobjOrder As clsCALRODOROrder
	Private mobjAllCustomers As clsCALRODORCustomers = New clsCALRODORCustomers
	Private mobjCustomers As clsCALRODORCustomers = New clsCALRODORCustomers
	Private mobjCustomer As clsCALRODORCustomer = New clsCALRODORCustomer
	Private mobjUPCs As clsCALRODORUpcs = New clsCALRODORUpcs
	Private mobjUPC As clsDACUPC = New clsDACUPC
	Private mobjItems As clsDEItems = New clsDEItems
	Private mobjItem As clsDEItem
	Private mobjSelItems As clsDESelItems = New clsDESelItems
	Private mclsBarCodes As clsCALRODORBarCodes

	Private mintItemNotFound As Integer = 0

	''' <summary>
	''' Only this flag starts True.
	''' </summary>
	Private mblnLoading As Boolean = True
	Private mblnChanged As Boolean = False
	Private mblnAlreadyLoaded As Boolean = False

	Private mstrRouteHeader As String = "Route"
	Private mintRouteLength As Integer = 6
	Private mstrPOHeader As String = "PO"
	Private mintPOLength As Integer = 22
	Private mstrMsgHeader As String = "Message"
	Private mintMsgLength As Integer = 22

	Private mstrSelItemNo As String = ""
	Private mstrSelUnit As String = ""
	''' <summary>
	''' -1 means no row or column is selected, since it lies outside any zero-based index.
	''' </summary>
	Private mintSelItemRow As Integer = -1
	Private mintSelItemCol As Integer = -1
    Private mblnAlreadyInGrid As Boolean = False

	Private mintItemIndex As Integer = -1
	Private mblnFirstMessage As Boolean = False

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally runs the base Dispose even if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
