' A ComboBox drawn by its owner that shows each ComboBoxIconItem as an image from its ImageList
' followed by its text. Items of other types, and the edit area, fall back to plain text. A
' tooltip carries the selected text. WindowProc, when in place as a window procedure, also sets
' the tooltip to the list entry under selection while the dropdown is drawn, and passes every
' message on to the procedure stored in lPrevWndFunc.
Imports vb = Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Namespace SydeNo
Public Class clsImageCombo : Inherits ComboBox
    Private Const GWL_WNDPROC As Int32 = -4
    Private Const WM_CTLCOLORLISTBOX As Int32 = &H134
    Private Const LB_GETCURSEL As Int32 = &H188
    Public Delegate Function SubClassWndProcDelegate(ByVal hwnd As Int32, ByVal msg As Int32, ByVal wParam As Int32, ByVal lParam As Int32) As Int32
    Private lPrevWndFunc As Int64
    Private ListaImg1 As ImageList
    Private CmbToolTip As ToolTip

    <DllImport("user32.dll", EntryPoint:="SetWindowLong", SetLastError:=True)> _
    Private Shared Function SetWindowLong(ByVal hWnd As Int32, ByVal nIndex As Int32, ByVal dwNewLong As SubClassWndProcDelegate) As IntPtr 'Variant 64 bit
    End Function
    <DllImport("user32.dll", EntryPoint:="SetWindowLongA", SetLastError:=True)> _
    Private Shared Function SetWindowLongA(ByVal hWnd As Int32, ByVal nIndex As Int32, ByVal dwNewLong As Int32) As IntPtr
    End Function
    <DllImport("coredll.dll", EntryPoint:="GetWindowLong", SetLastError:=True)> _
    Private Shared Function GetWindowLong(ByVal hWnd As Integer, ByVal nIndex As Integer) As Integer
    End Function
    <DllImport("user32.dll", EntryPoint:="CallWindowProc")> _
    Private Shared Function CallWindowProc(ByVal lpPrevWndFunc As IntPtr, ByVal hWnd As IntPtr, ByVal Msg As UInt32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function
    Private Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hwnd As Int32, ByVal wMsg As Int32, ByVal wParam As Int32, ByVal lParam As String) As Int32

    Public Property ImageList() As ImageList
        Get
            Return Me.ListaImg1
        End Get
        Set(ByVal value As ImageList)
            Me.ListaImg1 = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        Me.ListaImg1 = New ImageList
        Me.CmbToolTip = New ToolTip
        ' OwnerDrawFixed makes the control call OnDrawItem for each item at a fixed height.
        Me.DrawMode = DrawMode.OwnerDrawFixed
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        ' Background and focus rectangle go first so the image and text are drawn over them.
        e.DrawBackground()
        e.DrawFocusRectangle()
        Dim mRectImg As Rectangle
        Dim itemObj As New ComboBoxIconItem
        Dim ImgSize As New Size
        ImgSize = Me.ListaImg1.ImageSize
        mRectImg = New Rectangle()
        mRectImg = e.Bounds
        Dim brushText As New SolidBrush(e.ForeColor)
        Try
            ' This throws for an item that is not a ComboBoxIconItem, or for index -1 (the edit
            ' area), and the Catch then draws plain text instead.
            itemObj = CType(Me.Items(e.Index), ComboBoxIconItem)

            ' An ImageIndex of -1 draws text only. Items built with New() or New(text) keep the
            ' Integer default 0, so they show image 0.
            If itemObj.ImageIndex <> -1 Then 'Se non è -1 entra a disegnare l'immagine  e il testo
                ' create new Font and SolidBrush objects (use the ones passed into this OnDraw)
                Me.ImageList.Draw(e.Graphics, mRectImg.Left, mRectImg.Top, itemObj.ImageIndex)
                ' The text starts one image width to the right, so it never overlaps the image
                ' drawn at the left edge.
                e.Graphics.DrawString(itemObj.Text, e.Font, brushText, _
                   mRectImg.Left + ImgSize.Width, mRectImg.Top)
            Else
                e.Graphics.DrawString(itemObj.Text, e.Font, brushText, _
                    mRectImg.Left, mRectImg.Top)
            End If

        Catch ex As Exception

            If e.Index <> -1 Then
                e.Graphics.DrawString(Me.Items.Item(e.Index).ToString, e.Font, _
                       brushText, mRectImg.Left, mRectImg.Top)
            Else
                e.Graphics.DrawString(Me.Text, e.Font, brushText, _
                    mRectImg.Left, mRectImg.Top)
            End If
        Finally
            ' Disposed on every path, including the fallback drawing.
            brushText.Dispose()
        End Try

        MyBase.OnDrawItem(e)

    End Sub

    Private Sub clsImageCombo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

    End Sub

    Private Sub clsImageCombo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedIndexChanged
        ' The tooltip text follows the current selection.
        CmbToolTip.SetToolTip(Me, Me.Text)
    End Sub

    Private Sub clsImageCombo_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedValueChanged

    End Sub

    Private Function WindowProc(ByVal hwnd As Int32, _
                           ByVal Msg As Int32, _
                           ByVal wParam As Int32, _
                           ByVal lParam As Int32) As Int32

        Dim retval As Int32
        Dim lIndex As Int32

        ' For WM_CTLCOLORLISTBOX, lParam is the handle of the dropdown list. LB_GETCURSEL returns
        ' its highlighted index, or -1 when none is highlighted.
        If Msg = WM_CTLCOLORLISTBOX Then
            'Forse ho trovato un altra strada
            lIndex = SendMessage(lParam, LB_GETCURSEL, 0, "1")
            If lIndex >= 0 Then
                CmbToolTip.SetToolTip(Me, Me.Items(lIndex))
            End If
        End If
        ' Every message, handled or not, is forwarded to the previous window procedure, so the
        ' control keeps its normal behaviour.
        retval = CallWindowProc(lPrevWndFunc, hwnd, Msg, wParam, lParam)

        Return retval

    End Function
End Class

''' <summary>
''' Item type that clsImageCombo draws with an image. ImageIndex indexes the combo's ImageList, and
''' -1 means no image.
''' </summary>
Friend Class ComboBoxIconItem
    Dim mtext As String
    Dim mimageIndex As Integer
    Public Sub New()
        mtext = ""
    End Sub

    Public Property Text() As String
        Get
            Return mtext
        End Get
        Set(ByVal Value As String)
            mtext = Value
        End Set
    End Property

    Public Property ImageIndex() As Integer
        Get
            Return mimageIndex
        End Get
        Set(ByVal Value As Integer)
            mimageIndex = Value
        End Set
    End Property

    Public Sub New(ByVal text As String)
        mtext = text
    End Sub

    Public Sub New(ByVal text As String, ByVal imageIndex As Integer)
        mtext = text
        mimageIndex = imageIndex
    End Sub

    ''' <summary>
    ''' Returning the text lets the combo show it wherever the item is converted to a string, as in
    ''' the drawing fallback.
    ''' </summary>
    Public Overrides Function toString() As String
        Return mtext
    End Function
End Class
End Namespace
