' Declares the form's controls and the private data-access objects that the rest of Form1 works
' with: a SQLite connection and command, a DataTable, a BindingSource and a check-box grid column.
' The constructor runs InitializeComponent, and Dispose releases the component container before
' the base form frees its own resources. Each control is held in a WithEvents field, so any
' Handles clause on that field attaches to whatever control is assigned to it. The SQLite objects
' are field initializers, so a fresh set is created for each form instance before the constructor
' body runs.
Imports System.Data.SQLite

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent has to run before anything touches the controls, because every
    ''' WithEvents field below stays Nothing until something assigns it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure MyBase.Dispose still runs if disposing the container throws, so
        ' the base form's resources are released in either case.
        Try
            ' Managed components are released only on an explicit Dispose call (disposing True),
            ' not from a finalizer. The Nothing check covers a form whose container was never
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposing the container disposes each component that was added to it.
                components.Dispose()
            End If
        Finally
            ' Called with the same flag so the base Form applies the same managed versus unmanaged
            ' split.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' PowerPacks shapes such as OvalShape1 draw only when they are placed inside a ShapeContainer.
    ''' </summary>
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents OvalShape1 As Microsoft.VisualBasic.PowerPacks.OvalShape
    ''' <summary>
    ''' Because these are WithEvents fields, any Tick handler on them is attached when the field is
    ''' assigned.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Cb_MailAddress As System.Windows.Forms.ComboBox
    Friend WithEvents KeyWord As System.Windows.Forms.TextBox
    Friend WithEvents Kensu2 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Lamp2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents AddValue As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TosenMailChk As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents AplyMailChk As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LabelForInfo1 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button_CSV As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Kensu As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Button_Delete As System.Windows.Forms.Button
    Friend WithEvents SelectAll As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button_ML_Active As System.Windows.Forms.Button
    Friend WithEvents Button_ML_Cancel As System.Windows.Forms.Button
    Friend WithEvents Rect_KeyWord As System.Windows.Forms.PictureBox
    Friend WithEvents Rect_Combo_After_Oubo As System.Windows.Forms.PictureBox
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Combo_Kikan As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Combo_MLorKekka As System.Windows.Forms.ComboBox
    Friend WithEvents Combo_After_Oubo As System.Windows.Forms.ComboBox
    Friend WithEvents Button_Cancel_Cond As System.Windows.Forms.Button
    Friend WithEvents SearchColumn As System.Windows.Forms.ComboBox
    Friend WithEvents Btn_Search As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MLStatus As System.Windows.Forms.ComboBox
    Friend WithEvents Tousen As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents Combo_ML_Folder2 As System.Windows.Forms.ComboBox
    Friend WithEvents Button_Tosen_Stop As System.Windows.Forms.Button
    Friend WithEvents Button_Tosen_Start As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    ''' <summary>
    ''' The Japanese identifier is legal in VB, so code refers to this TabPage by that exact name.
    ''' </summary>
    Friend WithEvents 当選メール検索 As System.Windows.Forms.TabPage
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Combo_ML_Folder3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Lamp1 As System.Windows.Forms.PictureBox
    Friend WithEvents LogDir As System.Windows.Forms.TextBox
    Friend WithEvents Check_ML_Delete As System.Windows.Forms.CheckBox
    Friend WithEvents Rect_DateTimePicker2 As System.Windows.Forms.PictureBox
    Friend WithEvents Rect_DateTimePicker1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents Cb_ML_SizeTo As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Cb_MA_ToSearch As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents t2 As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker3 As System.Windows.Forms.DateTimePicker
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents ShapeContainer2 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents OvalShape2 As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' A Public Integer that defaults to 0 until some code sets it.
    ''' </summary>
    Public PageLoadState As Integer

    ''' <summary>
    ''' Because it is Private, only Form1's own partial class files can reach this object.
    ''' </summary>
    Private BindingSource1 As New BindingSource
    ''' <summary>
    ''' This connection is created without a connection string. ConnectionString must be set and
    ''' Open called before any command on it can execute.
    ''' </summary>
    Private Connection As New SQLiteConnection
    ''' <summary>
    ''' Before executing, the command needs its Connection and CommandText set.
    ''' </summary>
    Private Command As New SQLiteCommand
    ''' <summary>
    ''' An in-memory table, and this one instance is shared by all of Form1's code. Its contents
    ''' persist until they are cleared or replaced.
    ''' </summary>
    Private Table As New DataTable
    ''' <summary>
    ''' A single column instance can belong to only one DataGridView at a time, and adding it to a
    ''' second grid throws InvalidOperationException.
    ''' </summary>
    Private column As New DataGridViewCheckBoxColumn

    ''' <summary>
    ''' A Const is implicitly Shared, so it can be read as Form1.WAIT_TIME without an instance. Its
    ''' value is compiled into each place that uses it.
    ''' </summary>
    Public Const WAIT_TIME As Integer = 120

End Class
