Imports System
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles
Imports System.Drawing

''' <summary>
''' Create Disable CheckBox Cell in the DataGridView
''' </summary>
Public Class DataGridViewDisableCheckBoxCell
    Inherits DataGridViewCheckBoxCell

    ''' <summary>
    ''' The cell always draws as checked and disabled, whatever its value.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ' Override the Paint method so the checkbox can be rendered in a disabled state.
    Protected Overrides Sub Paint(ByVal graphics As Graphics, _
        ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, _
        ByVal rowIndex As Integer, ByVal elementState As DataGridViewElementStates, _
        ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, _
        ByVal cellStyle As DataGridViewCellStyle, _
        ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
        ByVal paintParts As DataGridViewPaintParts)

        ' Draws the cell grid
        Dim sb1 As SolidBrush = New SolidBrush(cellStyle.BackColor)
        ' The whole cell, border area included, is filled first; borders are painted afterwards so
        ' the fill does not cover them.
        graphics.FillRectangle(sb1, cellBounds)
        ' Brushes hold GDI handles, so this one is released as soon as the fill is done.
        sb1.Dispose()

        ' Draw the cell borders.
        Me.PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle)

        ' Calculate the area in which to draw the checkbox.
        Dim pos As Rectangle = cellBounds
        Dim borderWidths As Rectangle = Me.BorderWidths(advancedBorderStyle)
        pos.X = pos.X + borderWidths.X
        pos.Y = pos.Y + borderWidths.Y
        pos.Height = pos.Height - borderWidths.Height
        pos.Width = pos.Width - borderWidths.Width

        ' Set the checkbox position in the cell
        Dim checkBoxLocation As Point = New Point()
        ' The glyph is placed by its top-left corner, 7 pixels up and left of the centre of the
        ' whole cell, so it sits roughly centred. The state is always CheckedDisabled.
        checkBoxLocation = New Point(CType((cellBounds.X + (cellBounds.Width / 2)) - 7, Integer), _
                                     CType((cellBounds.Y + (cellBounds.Height / 2)) - 7, Integer))

        ' Draw the disabled checkbox using the CheckBoxRenderer.
        CheckBoxRenderer.DrawCheckBox(graphics, _
            checkBoxLocation, _
            CheckBoxState.CheckedDisabled)

    End Sub

End Class
