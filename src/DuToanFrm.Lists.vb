' Declares the form's shared state (a background worker, four DuToan.DinhMuc lists and the export
' type), plus its constructor and the disposal of designer components.
Imports System.ComponentModel
Imports System.Management
Imports System.Web.Script.Serialization
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Newtonsoft.Json

Partial Public Class DuToanFrm
    Inherits System.Windows.Forms.Form

    Public bgWorker As New BackgroundWorker
    Private DMS As New List(Of DuToan.DinhMuc)
#Region "Data binding of Res/Sp/Mtr"
    Private DKL As New List(Of DuToan.DinhMuc)
    Private DGT As New List(Of DuToan.DinhMuc)
    Private DienGiai As New List(Of DuToan.DinhMuc)
#End Region
    ''' <summary>
    ''' Defaults to LoaiFile.All.
    ''' </summary>
    Private ExportType As DuToan.LoaiFile = DuToan.LoaiFile.All

    ''' <summary>
    ''' InitializeComponent runs first so the designer controls exist before the form is used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on explicit disposal, and are skipped when the
            ' components container is Nothing.
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            ' Because it sits in Finally, the base Form is disposed even if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
