''' <summary>
''' The watermark settings (配置水印) that ConfigWaterMark draws with.
''' </summary>
Public Class WaterMarkSet
    ''' <summary>
    ''' Reading builds a new value from what the controls hold now, and writing puts a value back
    ''' into the controls.
    ''' </summary>
    Public Property Setting As VelroTro.Mywatermark
        Get
            Dim mark As VelroTro.Mywatermark
            mark.水印内容 = TextBox内容.Text
            mark.字体Index = ComboBox字体.SelectedIndex
            mark.colorIndex = ComboBox颜色.SelectedIndex
            mark.alpa = CInt(NumericUpDown透明度.Value)
            mark.fontsize = CInt(NumericUpDown字号.Value)
            mark.offsetX = CInt(NumericUpDown偏移X.Value)
            mark.offsetY = CInt(NumericUpDown偏移Y.Value)
            mark.isAddTime = CheckBox时间.Checked
            Return mark
        End Get
        Set(ByVal mark As VelroTro.Mywatermark)
            TextBox内容.Text = mark.水印内容
            ' Each index and number is clamped before it is set, so a stored value out of range
            ' lands on the nearest end: a font index of 9 selects item 4, and -2 selects item 0.
            ComboBox字体.SelectedIndex = Math.Max(0, Math.Min(4, mark.字体Index))
            ComboBox颜色.SelectedIndex = Math.Max(0, Math.Min(5, mark.colorIndex))
            NumericUpDown透明度.Value = Math.Max(0, Math.Min(255, mark.alpa))
            NumericUpDown字号.Value = Math.Max(1, Math.Min(500, mark.fontsize))
            NumericUpDown偏移X.Value = Math.Max(0, Math.Min(100, mark.offsetX))
            NumericUpDown偏移Y.Value = Math.Max(0, Math.Min(100, mark.offsetY))
            CheckBox时间.Checked = mark.isAddTime
        End Set
    End Property
End Class
