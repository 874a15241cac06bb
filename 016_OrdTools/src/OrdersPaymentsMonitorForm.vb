' Declares the designer-generated half of a resizable form: filter check boxes, text boxes, date
' pickers and numeric up-downs, two Excel buttons and an order-editing control, plus shared state
' (a DataSet, two loading flags, a server object, an AppData reference and host, user and password
' strings). Dispose frees the component container before base cleanup.
Imports sTools
Imports galtaNix

Imports System.Data.OleDb

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OrdersPaymentsMonitorForm
    Inherits frmTools.BaseResizerForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The component container is disposed only on the managed path and only if it was created,
        ' so a finalizer call or a missing container skips it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in other parts of this partial class bind to these controls'
    ''' events.
    ''' </summary>
    Friend WithEvents PaidWithCredit As CheckBox
    Friend WithEvents NotOrderExecuted As CheckBox
    Friend WithEvents OrderExecuted As CheckBox
    Friend WithEvents Label10 As Label
    Friend WithEvents DatePlacedFilterOn As CheckBox
    Friend WithEvents OrderNotesToFind As TextBox
    Friend WithEvents OrderNotesFilterOn As CheckBox
    Friend WithEvents toOrderPlacedDTLabel As Label
    Friend WithEvents fromOrderPlacedDTLabel As Label
    Friend WithEvents toOrderPlacedDate As DateTimePicker
    Friend WithEvents fromOrderPlacedDate As DateTimePicker
    Friend WithEvents toNetSum As NumericUpDown
    Friend WithEvents fromNetSum As NumericUpDown
    Friend WithEvents toNetSumLabel As Label
    Friend WithEvents fromNetSumLabel As Label
    Friend WithEvents NetSumFilterOn As CheckBox
    Friend WithEvents OrderFromPaymentSelected As SingleOrderEditCreateRec
    Friend WithEvents NotCancelledOrders As CheckBox
    Friend WithEvents CancelledOrders As CheckBox
    Friend WithEvents CentersToInclude As TextBox
    Friend WithEvents CentersFilterOn As CheckBox
    Friend WithEvents PaymentsCenters As TextBox
    Friend WithEvents PaymentsCentersFilterOn As CheckBox
    Friend WithEvents OrdersFromPaymentsToExcel As Button
    Friend WithEvents OrdersToExcel As Button

    ''' <summary>
    ''' Dim at class level makes these fields Private; AllData starts as Nothing and both flags as
    ''' False.
    ''' </summary>
    Dim AllData As DataSet

    Dim OrdersLoading As Boolean

    Dim OrdersInSelectedPaymentsLoading As Boolean


    Private myServ As mySQLServer

    Dim ParentApp As AppData

    ''' <summary>
    ''' These are Public fields, so code outside the form can read or assign these strings directly.
    ''' </summary>
    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

End Class
