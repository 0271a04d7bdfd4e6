' Designer component that asks the Desktop Window Manager to draw a form's title bar in dark mode.
' The form is set through TargetForm. Apply must be called afterwards, and it does nothing while
' no form is set or the form is disposed.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Public Class WindowHeaderDarkMode
    Inherits Component

    Private components As IContainer

    Private Declare Function DwmSetWindowAttribute Lib "dwmapi.dll" (
    hwnd As IntPtr,
    attr As Integer,
    ByRef attrValue As Integer,
    attrSize As Integer) As Integer

    ''' <summary>
    ''' DWM window attribute that enables the immersive dark title bar when set to a nonzero value.
    ''' </summary>
    Private Const DWMWA_USE_IMMERSIVE_DARK_MODE As Integer = 20

    Private _targetForm As Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(container As IContainer)
        MyClass.New()
        If container IsNot Nothing Then container.Add(Me)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso (components IsNot Nothing) Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New Container()
    End Sub

    <Category("Header Dark Mode")>
    Public Property TargetForm As Form
        Get
            Return _targetForm
        End Get
        Set(value As Form)
            _targetForm = value
        End Set
    End Property

    Public Sub Apply()
        If _targetForm Is Nothing OrElse _targetForm.IsDisposed Then Exit Sub

        Dim value As Integer = 1
        ' Reading Handle creates the window if needed. Value 1 switches dark mode on, with a size
        ' of 4 bytes for the Integer. The returned HRESULT is not checked.
        DwmSetWindowAttribute(_targetForm.Handle, DWMWA_USE_IMMERSIVE_DARK_MODE, value, Marshal.SizeOf(value))
    End Sub
End Class
