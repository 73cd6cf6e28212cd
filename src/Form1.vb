' Declares the fields of a Windows Forms form and contains no methods. The Public fields (an error
' flag, a list of rleFile values, two lists of fileInfo values, an image mode byte and a dialog
' counter) can be read and written by any code that holds the form. Controls are declared
' WithEvents so that Handles clauses can bind event handlers to them.
Imports System.Runtime.InteropServices
Imports System.Drawing.Bitmap

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A Boolean field starts as False until some code sets it.
    ''' </summary>
    Public readerror As Boolean
    ''' <summary>
    ''' These List fields start as Nothing, so each must be assigned with New before Add or Count is
    ''' used, or a NullReferenceException follows.
    ''' </summary>
    Public binFile As List(Of rleFile)
    Public files1 As List(Of fileInfo)
    Public files2 As List(Of fileInfo)
    ''' <summary>
    ''' Being a Byte, this mode only holds 0 to 255 and starts at 0.
    ''' </summary>
    Public CurrentImgMode As Byte
    ''' <summary>
    ''' Dim at class level makes this Private; a Bitmap holds GDI+ resources and implements
    ''' IDisposable.
    ''' </summary>
    Dim drawSurface As Bitmap
    Public DialogCounter As Integer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a new control to a WithEvents field detaches the Handles-bound handlers from the
    ''' old control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents ExportContact As Button
    Friend WithEvents Show16bit As Button
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents ConvertContactScript As Button
    Friend WithEvents ForceRle As CheckBox
    Friend WithEvents GroupBox9 As GroupBox
    Friend WithEvents Convert_Summon As Button
    Friend WithEvents Summon_Export As Button
    Friend WithEvents Force4bit As CheckBox
    Friend WithEvents IgnoreGaps As CheckBox
    Friend WithEvents GroupBox10 As GroupBox
    Friend WithEvents imp16bit As RadioButton
    Friend WithEvents Imp8bit As RadioButton
    Friend WithEvents imp4bit As RadioButton
    Friend WithEvents GroupBox11 As GroupBox
    Friend WithEvents ProgressBar1 As ProgressBar
    ''' <summary>
    ''' DoWork runs on a thread-pool thread, so controls such as ProgressBar1 should be updated
    ''' through ReportProgress and ProgressChanged rather than from DoWork.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Label20 As Label
    Friend WithEvents SaveTitles As Button
    Friend WithEvents TitlesLoad As Button
    Friend WithEvents TGrid As DataGridView
    Friend WithEvents ID As DataGridViewTextBoxColumn
    Friend WithEvents LoadTitles As Button
    Friend WithEvents SaveTit As Button
    Friend WithEvents LowerCLUT As CheckBox
    Friend WithEvents ClutShift As NumericUpDown
    Friend WithEvents Label21 As Label
    Friend WithEvents CDGrid As DataGridView
    Friend WithEvents CDLoadSortedFiles As Button
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents JAP As DataGridViewTextBoxColumn
    Friend WithEvents SizeB As DataGridViewTextBoxColumn
    Friend WithEvents Eng As DataGridViewTextBoxColumn
    Friend WithEvents EndSec As DataGridViewTextBoxColumn
    Friend WithEvents Gap As DataGridViewTextBoxColumn
    Friend WithEvents RadioSort2 As RadioButton
    Friend WithEvents RadioSort1 As RadioButton
    Friend WithEvents SortCDFiles As Button
    Friend WithEvents TabPage7 As TabPage
    Friend WithEvents PSP_UNPACK_EVENT_BIN As Button
    Friend WithEvents conv3D As Button
End Class
