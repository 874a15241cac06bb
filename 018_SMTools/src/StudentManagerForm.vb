' Declares the controls of a student management window as designer-generated fields, plus a few
' fields of form state: resizing support, a server object, application data, a client id and a
' menu form reference. The class is partial, so event handlers and setup code in other parts of it
' work on these same fields. Dispose releases the designer's component container before the base
' form cleans up. Option Explicit On makes every variable used in this file need a declaration.
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class StudentManagerForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring controls WithEvents lets methods of this class attach to their events through
    ''' Handles clauses, so renaming a field also breaks every Handles clause that names it.
    ''' </summary>
    Friend WithEvents Kentro As System.Windows.Forms.TextBox
    Friend WithEvents KentroLabel As System.Windows.Forms.Label
    Friend WithEvents StudentsOfKentro As System.Windows.Forms.Button
    Friend WithEvents StudentsMatching As System.Windows.Forms.Button
    Friend WithEvents UsernameSearchLabel As System.Windows.Forms.Label
    Friend WithEvents UsernameFilter As System.Windows.Forms.TextBox
    Friend WithEvents AllStudents As System.Windows.Forms.Button
    Friend WithEvents StudentsInActive As System.Windows.Forms.Button
    Friend WithEvents InActiveDaysLimit As System.Windows.Forms.NumericUpDown
    Friend WithEvents ActiveDaysLimit As System.Windows.Forms.NumericUpDown
    Friend WithEvents StudentsActive As System.Windows.Forms.Button
    Friend WithEvents StudentsOnline As System.Windows.Forms.Button
    Friend WithEvents StudentsGrid As System.Windows.Forms.DataGridView
    Friend WithEvents CreateStudent As System.Windows.Forms.Button
    Friend WithEvents EditStudent As System.Windows.Forms.Button
    Friend WithEvents EduObjsStudent As System.Windows.Forms.Button
    Friend WithEvents SetupParamsStudent As System.Windows.Forms.Button
    Friend WithEvents StudentReport As System.Windows.Forms.Button
    Friend WithEvents DeleteStudent As System.Windows.Forms.Button
    Friend WithEvents ExportStudents As System.Windows.Forms.Button
    Friend WithEvents DisconnectStudent As System.Windows.Forms.Button
    Friend WithEvents RecordsCount As System.Windows.Forms.Label
    Friend WithEvents UserUsageReportBtn As System.Windows.Forms.Button
    Friend WithEvents MassProduction As System.Windows.Forms.Button
    Friend WithEvents MassEditStudents As System.Windows.Forms.Button
    Friend WithEvents GradesBook As System.Windows.Forms.Button
    Friend WithEvents CorrectTasks As System.Windows.Forms.Button
    Friend WithEvents CleanupGrades As System.Windows.Forms.Button
    Friend WithEvents StudentInstructionsPDF As System.Windows.Forms.Button
    Friend WithEvents MassUserSign As System.Windows.Forms.Button
    Friend WithEvents TeacherAssign As System.Windows.Forms.Button
    Friend WithEvents DoNotShowDisabledStudents As System.Windows.Forms.CheckBox
    Friend WithEvents StudentsLastCreated As System.Windows.Forms.Button
    Friend WithEvents LastCreatedDaysLimit As System.Windows.Forms.NumericUpDown
    Friend WithEvents UserExtendAccount As System.Windows.Forms.Button
    Friend WithEvents CustomMassUserProduction As System.Windows.Forms.Button
    Friend WithEvents UserModifyAccount As System.Windows.Forms.Button
    Friend WithEvents HowToFindMyStudentsLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents UserDisconnect As System.Windows.Forms.Button
    Friend WithEvents LineLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents UserFreeze As System.Windows.Forms.Button
    Friend WithEvents UserUnFreeze As System.Windows.Forms.Button
    Friend WithEvents FrozenUsers As System.Windows.Forms.Button
    Friend WithEvents StudentSessionReport As System.Windows.Forms.Button

    ''' <summary>
    ''' Protected Friend exposes the resizer and its flag to derived forms and to the rest of the
    ''' assembly; ResizerInit starts as False until some code sets it.
    ''' </summary>
    Protected Friend myResizer As frmTools.FormResizer
    Protected Friend ResizerInit As Boolean

    Private myS As sTools.mySQLServer
    Private myApp As galtaNix.AppData
    ''' <summary>
    ''' An Integer field starts at zero until assigned, so zero is what any read before assignment
    ''' sees.
    ''' </summary>
    Private cboClientID As Integer

    ''' <summary>
    ''' Typed As Object, so any member call on it is late-bound, checked only at run time, and
    ''' compiles only while Option Strict is off.
    ''' </summary>
    Private MenuForm As Object

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even if disposing the component
        ' container throws.
        Try
            ' Disposing is False when the call comes from finalization, where other managed
            ' objects may already be finalized, so the container is touched only on explicit
            ' disposal; the Nothing check covers a form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
