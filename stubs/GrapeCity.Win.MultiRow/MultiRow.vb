' Stand-in for GrapeCity's MultiRow grid (no registry serves it): only the members that
' frmUPDATA and frmUPDATA_mr use. A template gives header cells and a row of cells; each added
' row copies the template row's cells, keeps its own values and is painted at the template's
' positions and styles.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Public Enum SplitMode
    None
End Enum

Public Enum ResizeMode
    None
End Enum

''' <summary>
''' This enum holds only NotSet, TopLeft and MiddleRight, and PaintCell acts only on MiddleRight
''' (right-aligned) and TopLeft (top-aligned), centring everything else vertically. The library's
''' MultiRowContentAlignment also has the other positions of the three-by-three grid, such as
''' TopCenter and BottomRight.
''' </summary>
Public Enum MultiRowContentAlignment
    NotSet
    TopLeft
    MiddleRight
End Enum

Public Enum LineAdjustment
    NotSet
    LineTop
End Enum

Public Enum MultiRowTriState
    NotSet
    [True]
    [False]
End Enum

Public Enum LineStyle
    None
    Thin
    [Double]
End Enum

Public Class Line
    Public Style As LineStyle
    Public Color As Color

    Public Sub New(ByVal style As LineStyle, ByVal color As Color)
        Me.Style = style
        Me.Color = color
    End Sub
End Class

Public Class Border
    Public Property All As Line
    Public Property Bottom As Line
End Class

Public Class CellStyle
    Public Property Font As Font
    Public Property ForeColor As Color
    Public Property BackColor As Color
    Public Property TextAlign As MultiRowContentAlignment
    Public Property Border As Border
    Public Property ImeMode As ImeMode
    Public Property LineAdjustment As LineAdjustment
    Public Property Multiline As MultiRowTriState
    Public Property WordWrap As MultiRowTriState
End Class

Public Class Cell
    Public Property Name As String
    Public Property Location As Point
    Public Property Size As Size
    Public Property Style As CellStyle
    Public Property Value As Object
    Public Property Selectable As Boolean = True
    Public Property TabIndex As Integer
    Public Property ResizeMode As ResizeMode
    Friend OwnerRow As Row

    ''' <summary>
    ''' Grows this cell and its row by offset pixels.
    ''' </summary>
    Public Sub VerticalResize(ByVal offset As Integer)
        Size = New Size(Size.Width, Size.Height + offset)
        If OwnerRow IsNot Nothing Then OwnerRow.Height += offset
    End Sub

    Friend Function Copy(ByVal row As Row) As Cell
        Dim c As Cell = CType(MemberwiseClone(), Cell)
        c.OwnerRow = row
        Return c
    End Function
End Class

Public Class HeaderCell
    Inherits Cell
End Class

Public Class LabelCell
    Inherits Cell
End Class

Public Class ImageCell
    Inherits Cell
End Class

Public Class ColumnHeaderSection
    Public ReadOnly Property Cells As New List(Of Cell)
    Public Property Height As Integer
    Public Property Name As String
End Class

Public Class Row
    Public ReadOnly Property Cells As New List(Of Cell)
    Public Property DefaultCellStyle As CellStyle
    Public Property Height As Integer
    Public Property [ReadOnly] As Boolean
End Class

Public Class Template
    Inherits Component

    Public ReadOnly Property ColumnHeaders As New List(Of ColumnHeaderSection)
    Public ReadOnly Property Row As New Row
    Public Property Width As Integer
End Class

''' <summary>
''' Rows of a GcMultiRow; Add makes a row from the owner's template.
''' </summary>
Public Class RowCollection
    Inherits List(Of Row)

    Private ReadOnly owner As GcMultiRow

    Friend Sub New(ByVal owner As GcMultiRow)
        Me.owner = owner
    End Sub

    Public Overloads Function Add() As Integer
        Dim r As New Row
        Dim t As Row = owner.Template.Row
        r.Height = t.Height
        r.DefaultCellStyle = t.DefaultCellStyle
        r.ReadOnly = t.ReadOnly
        For Each c As Cell In t.Cells
            r.Cells.Add(c.Copy(r))
        Next
        MyBase.Add(r)
        owner.LayoutRows()
        Return Count - 1
    End Function

    Public Overloads Sub Clear()
        MyBase.Clear()
        owner.LayoutRows()
    End Sub
End Class

Public Class GcMultiRow
    Inherits ScrollableControl

    Private mScrollBars As ScrollBars
    Public ReadOnly Property Rows As RowCollection
    Public Property Template As Template
    Public Property AllowUserToAddRows As Boolean = True
    Public Property SplitMode As SplitMode
    Public Property SingleBorderColor As Color = SystemColors.WindowText

    Public Sub New()
        Rows = New RowCollection(Me)
        DoubleBuffered = True
        BackColor = SystemColors.Window
    End Sub

    Public Property ScrollBars As ScrollBars
        Get
            Return mScrollBars
        End Get
        Set(ByVal value As ScrollBars)
            mScrollBars = value
            AutoScroll = value <> Windows.Forms.ScrollBars.None
        End Set
    End Property

    Default Public ReadOnly Property Item(ByVal rowIndex As Integer, ByVal cellName As String) As Cell
        Get
            Return Rows(rowIndex).Cells.Find(Function(c) c.Name = cellName)
        End Get
    End Property

    Private Function HeaderHeight() As Integer
        Return Template.ColumnHeaders.Sum(Function(s) s.Height)
    End Function

    Friend Sub LayoutRows()
        AutoScrollMinSize = New Size(0, HeaderHeight() + Rows.Sum(Function(r) r.Height))
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If Template Is Nothing Then Return
        e.Graphics.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)
        Dim top As Integer = 0
        For Each s As ColumnHeaderSection In Template.ColumnHeaders
            For Each c As Cell In s.Cells
                PaintCell(e.Graphics, c, top, Nothing)
            Next
            top += s.Height
        Next
        For Each r As Row In Rows
            For Each c As Cell In r.Cells
                PaintCell(e.Graphics, c, top, r.DefaultCellStyle)
            Next
            top += r.Height
        Next
        e.Graphics.ResetTransform()
        Using p As New Pen(SingleBorderColor)
            e.Graphics.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
        End Using
    End Sub

    Private Sub PaintCell(ByVal g As Graphics, ByVal c As Cell, ByVal top As Integer, ByVal rowStyle As CellStyle)
        Dim st As CellStyle = If(c.Style, If(rowStyle, New CellStyle))
        Dim rect As New Rectangle(c.Location.X, top + c.Location.Y, c.Size.Width, c.Size.Height)
        If Not st.BackColor.IsEmpty Then
            Using b As New SolidBrush(st.BackColor)
                g.FillRectangle(b, rect)
            End Using
        End If
        If TypeOf c.Value Is Image Then
            g.DrawImage(CType(c.Value, Image), rect.Location)
        ElseIf c.Value IsNot Nothing Then
            Using fmt As New StringFormat
                fmt.Alignment = If(st.TextAlign = MultiRowContentAlignment.MiddleRight, StringAlignment.Far, StringAlignment.Near)
                fmt.LineAlignment = If(st.TextAlign = MultiRowContentAlignment.TopLeft OrElse st.LineAdjustment = LineAdjustment.LineTop, StringAlignment.Near, StringAlignment.Center)
                Dim multi As Boolean = st.Multiline = MultiRowTriState.True OrElse
                    (rowStyle IsNot Nothing AndAlso rowStyle.WordWrap = MultiRowTriState.True)
                If Not multi Then fmt.FormatFlags = StringFormatFlags.NoWrap
                Using b As New SolidBrush(If(st.ForeColor.IsEmpty, ForeColor, st.ForeColor))
                    g.DrawString(c.Value.ToString(), If(st.Font, Font), b, rect, fmt)
                End Using
            End Using
        End If
        If st.Border IsNot Nothing Then
            PaintLine(g, st.Border.All, rect, False)
            PaintLine(g, st.Border.Bottom, rect, True)
        End If
    End Sub

    Private Sub PaintLine(ByVal g As Graphics, ByVal l As Line, ByVal rect As Rectangle, ByVal bottomOnly As Boolean)
        If l Is Nothing OrElse l.Style = LineStyle.None Then Return
        Using p As New Pen(l.Color)
            If bottomOnly Then
                g.DrawLine(p, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1)
                If l.Style = LineStyle.Double Then g.DrawLine(p, rect.Left, rect.Bottom - 3, rect.Right - 1, rect.Bottom - 3)
            Else
                g.DrawRectangle(p, rect.X, rect.Y, rect.Width - 1, rect.Height - 1)
            End If
        End Using
    End Sub
End Class
