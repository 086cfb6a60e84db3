' Declares part of the DuToanFrm form: WithEvents fields that hold DataGridView text columns, plus
' two public list fields that code outside the form can set or read. Because the class is Partial,
' these fields merge at compile time with the rest of DuToanFrm's members.
Imports System.ComponentModel
Imports Estimate.DuToan
Imports Newtonsoft.Json

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class DuToanFrm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents field reattaches any Handles-clause handlers whenever it is assigned. Visual
    ''' Basic identifiers are case-insensitive, so the mixed leading case does not tell two fields
    ''' apart; only the number does.
    ''' </summary>
    Friend WithEvents dataGridViewTextBoxColumn42 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dataGridViewTextBoxColumn43 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dataGridViewTextBoxColumn44 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dataGridViewTextBoxColumn45 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dataGridViewTextBoxColumn46 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dataGridViewTextBoxColumn47 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dataGridViewTextBoxColumn48 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dataGridViewTextBoxColumn49 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dataGridViewTextBoxColumn50 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn51 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn52 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn53 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn54 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn55 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn56 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn57 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn58 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' This group of four columns is numbered separately from the 42–58 group above.
    ''' </summary>
    Friend WithEvents dataGridViewTextBoxColumn14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dataGridViewTextBoxColumn15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dataGridViewTextBoxColumn16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dataGridViewTextBoxColumn17 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' This column is declared the same way as the numbered columns, so its handlers follow the
    ''' same WithEvents rules.
    ''' </summary>
    Friend WithEvents clGiaThang As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' Public with no initializer, so it stays Nothing until other code assigns a list. Readers
    ''' must check for Nothing before indexing or enumerating it.
    ''' </summary>
    Public KLS As List(Of Double)
    ''' <summary>
    ''' Also Nothing until assigned. Because the field is public, callers can replace or share the
    ''' list object directly.
    ''' </summary>
    Public ExternalDKL As List(Of DinhMuc)
End Class
