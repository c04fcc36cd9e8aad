Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Threading

Imports System.Drawing.Imaging
Imports Microsoft
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports System.IO.StreamWriter
Imports System.Net.Mail
Imports System.Net.Sockets

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the components container throws,
        ' so the form's window and child controls are still released in that case.
        Try
            ' Components are disposed only when disposing is True, meaning an explicit Dispose
            ' call. On the finalizer path disposing is False and they are left alone. components
            ' stays Nothing when the form holds no container-owned components, hence the null
            ' check.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs last, after the form's own components are gone, so the base Form tears down its
            ' handle and child controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' An Integer field starts at 0 until it is assigned. Because it is Public, any code holding a
    ''' reference to the form can change it, so the form is not its only writer.
    ''' </summary>
    Public PageLoadState As Integer                 '検索中ＩＤ
    ''' <summary>
    ''' StopFlag and StartFlag are separate Integers that both start at 0. Nothing in these
    ''' declarations stops both from being nonzero at once, so code that checks them must decide
    ''' which one wins.
    ''' </summary>
    Public StopFlag As Integer                      '検索STOP中フラグ
    Public StartFlag As Integer                     '検索開始フラグ
    ''' <summary>
    ''' A Const is fixed at build time and is the same for every Form1 instance. Changing this wait
    ''' means rebuilding; it cannot be adjusted while the program runs.
    ''' </summary>
    Public Const WAIT_TIME As Integer = 120         'システムの応答待ち時間

End Class
