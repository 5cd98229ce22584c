<Global.System.ComponentModel.ToolboxItemAttribute(True)> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUPDATA_mr
    Inherits GrapeCity.Win.MultiRow.Template

    'Template はコンポーネント コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ' メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    ' Windows フォーム デザイナを使用して変更できます。  
    ' コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUPDATA_mr))
        Dim columnHeaderSection1 As GrapeCity.Win.MultiRow.ColumnHeaderSection = New GrapeCity.Win.MultiRow.ColumnHeaderSection
        Dim headerCell1 As GrapeCity.Win.MultiRow.HeaderCell = New GrapeCity.Win.MultiRow.HeaderCell
        Dim cellStyle14 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim headerCell3 As GrapeCity.Win.MultiRow.HeaderCell = New GrapeCity.Win.MultiRow.HeaderCell
        Dim cellStyle15 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim imageCell1 As GrapeCity.Win.MultiRow.ImageCell
        Dim labelCell11 As GrapeCity.Win.MultiRow.LabelCell = New GrapeCity.Win.MultiRow.LabelCell
        Dim cellStyle17 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim border1 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border
        Dim labelCell5 As GrapeCity.Win.MultiRow.LabelCell = New GrapeCity.Win.MultiRow.LabelCell
        Dim labelCell14 As GrapeCity.Win.MultiRow.LabelCell = New GrapeCity.Win.MultiRow.LabelCell
        Dim cellStyle18 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim border2 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border
        Dim labelCell13 As GrapeCity.Win.MultiRow.LabelCell = New GrapeCity.Win.MultiRow.LabelCell
        Dim cellStyle19 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim border3 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border
        Dim cellStyle20 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim border4 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border
        Dim cellStyle21 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        Dim border5 As GrapeCity.Win.MultiRow.Border = New GrapeCity.Win.MultiRow.Border
        Dim cellStyle16 As GrapeCity.Win.MultiRow.CellStyle = New GrapeCity.Win.MultiRow.CellStyle
        '
        'GcMultiRow
        '
        headerCell1.Location = New System.Drawing.Point(0, 0)
        headerCell1.Name = "headerCell1"
        headerCell1.ResizeMode = GrapeCity.Win.MultiRow.ResizeMode.None
        headerCell1.Size = New System.Drawing.Size(62, 17)
        cellStyle14.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cellStyle14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        headerCell1.Style = cellStyle14
        headerCell1.TabIndex = 0
        headerCell1.Value = "Version"
        headerCell3.Location = New System.Drawing.Point(62, 0)
        headerCell3.Name = "headerCell3"
        headerCell3.ResizeMode = GrapeCity.Win.MultiRow.ResizeMode.None
        headerCell3.Size = New System.Drawing.Size(290, 17)
        cellStyle15.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cellStyle15.ForeColor = System.Drawing.Color.Black
        cellStyle15.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        headerCell3.Style = cellStyle15
        headerCell3.TabIndex = 2
        headerCell3.Value = "UpdataDatetime"
        columnHeaderSection1.Cells.Add(headerCell1)
        columnHeaderSection1.Cells.Add(headerCell3)
        columnHeaderSection1.Height = 17
        columnHeaderSection1.Name = "columnHeaderSection1"
        Me.ColumnHeaders.AddRange(New GrapeCity.Win.MultiRow.ColumnHeaderSection() {columnHeaderSection1})
        labelCell11.Location = New System.Drawing.Point(0, 0)
        labelCell11.Name = "mrLblバージョン"
        labelCell11.Selectable = False
        labelCell11.Size = New System.Drawing.Size(62, 20)
        cellStyle17.BackColor = System.Drawing.Color.AliceBlue
        cellStyle17.Border = border1
        cellStyle17.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cellStyle17.ForeColor = System.Drawing.Color.Navy
        cellStyle17.ImeMode = System.Windows.Forms.ImeMode.Off
        cellStyle17.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        labelCell11.Style = cellStyle17
        labelCell11.TabIndex = 0
        labelCell11.Value = "1.123"
        labelCell14.Location = New System.Drawing.Point(0, 20)
        labelCell14.Name = "mrLbl背景"
        labelCell14.Selectable = False
        labelCell14.Size = New System.Drawing.Size(352, 22)
        border2.Bottom = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Double, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer)))
        cellStyle18.BackColor = System.Drawing.Color.GhostWhite
        cellStyle18.Border = border2
        cellStyle18.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        cellStyle18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        cellStyle18.ImeMode = System.Windows.Forms.ImeMode.Off
        labelCell14.Style = cellStyle18
        labelCell14.TabIndex = 1
        labelCell13.Location = New System.Drawing.Point(62, 0)
        labelCell13.Name = "mrLbl更新日"
        labelCell13.Selectable = False
        labelCell13.Size = New System.Drawing.Size(290, 20)
        cellStyle19.BackColor = System.Drawing.Color.AliceBlue
        cellStyle19.Border = border3
        cellStyle19.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cellStyle19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        cellStyle19.ImeMode = System.Windows.Forms.ImeMode.Off
        cellStyle19.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.MiddleRight
        labelCell13.Style = cellStyle19
        labelCell13.TabIndex = 2
        labelCell13.Value = "09/06/23 12:34:56"
        cellStyle20.BackColor = System.Drawing.Color.White
        border4.All = New GrapeCity.Win.MultiRow.Line(GrapeCity.Win.MultiRow.LineStyle.Thin, System.Drawing.Color.DarkGray)
        cellStyle20.Border = border4
        cellStyle20.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        cellStyle20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        cellStyle20.ImeMode = System.Windows.Forms.ImeMode.Off
        cellStyle20.LineAdjustment = GrapeCity.Win.MultiRow.LineAdjustment.LineTop
        cellStyle20.Multiline = GrapeCity.Win.MultiRow.MultiRowTriState.[True]
        cellStyle20.TextAlign = GrapeCity.Win.MultiRow.MultiRowContentAlignment.TopLeft
        labelCell5.Location = New System.Drawing.Point(16, 24)
        labelCell5.Name = "mrLbl更新内容"
        labelCell5.Selectable = False
        labelCell5.Size = New System.Drawing.Size(335, 16)
        labelCell5.Style = cellStyle20
        labelCell5.TabIndex = 3
        imageCell1 = New GrapeCity.Win.MultiRow.ImageCell
        imageCell1.Location = New System.Drawing.Point(0, -1)
        imageCell1.Name = "imageCell1"
        imageCell1.Selectable = False
        imageCell1.Size = New System.Drawing.Size(16, 20)
        cellStyle21.BackColor = System.Drawing.Color.AliceBlue
        cellStyle21.Border = border5
        cellStyle21.ImeMode = System.Windows.Forms.ImeMode.Off
        imageCell1.Style = cellStyle21
        imageCell1.TabIndex = 4
        imageCell1.Value = resources.GetObject("imageCell1.Value")
        Me.Row.Cells.Add(labelCell11)
        Me.Row.Cells.Add(labelCell14)
        Me.Row.Cells.Add(labelCell13)
        Me.Row.Cells.Add(labelCell5)
        Me.Row.Cells.Add(imageCell1)
        cellStyle16.WordWrap = GrapeCity.Win.MultiRow.MultiRowTriState.[True]
        Me.Row.DefaultCellStyle = cellStyle16
        Me.Row.Height = 42
        Me.Row.ReadOnly = True
        Me.Width = 352

    End Sub

End Class
