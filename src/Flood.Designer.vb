<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Flood
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.START_BTN = New System.Windows.Forms.Button()
        Me.DEM_TBX = New System.Windows.Forms.TextBox()
        Me.SAVE_TBX = New System.Windows.Forms.TextBox()
        Me.MANNING_TBX = New System.Windows.Forms.TextBox()
        Me.DEM_LBL = New System.Windows.Forms.Label()
        Me.MANNING_LBL = New System.Windows.Forms.Label()
        Me.SAVE_LBL = New System.Windows.Forms.Label()
        Me.LISTRAIN_TBX = New System.Windows.Forms.TextBox()
        Me.LISTRAIN_LBL = New System.Windows.Forms.Label()
        Me.FAC_CORR_TBX = New System.Windows.Forms.TextBox()
        Me.Factor_Corr_LBL = New System.Windows.Forms.Label()
        Me.H_CBTN = New System.Windows.Forms.CheckBox()
        Me.HMAX_CBTN = New System.Windows.Forms.CheckBox()
        Me.WL_CBTN = New System.Windows.Forms.CheckBox()
        Me.Volumen_CBTN = New System.Windows.Forms.CheckBox()
        Me.Tirante_CBTN = New System.Windows.Forms.CheckBox()
        Me.Metros_CBTN = New System.Windows.Forms.CheckBox()
        Me.Grados_CBTN = New System.Windows.Forms.CheckBox()
        Me.FAC_HMAX_TBX = New System.Windows.Forms.TextBox()
        Me.Factor_Hmax_LBL = New System.Windows.Forms.Label()
        Me.Input_GB = New System.Windows.Forms.GroupBox()
        Me.Output_grid_GB = New System.Windows.Forms.GroupBox()
        Me.Yc_type_GB = New System.Windows.Forms.GroupBox()
        Me.Yc_Max_CBTN = New System.Windows.Forms.CheckBox()
        Me.Yc_Mean_CBTN = New System.Windows.Forms.CheckBox()
        Me.Yc_Min_CBTN = New System.Windows.Forms.CheckBox()
        Me.Coord_type_GB = New System.Windows.Forms.GroupBox()
        Me.InputType_GB = New System.Windows.Forms.GroupBox()
        Me.Input_GB.SuspendLayout()
        Me.Output_grid_GB.SuspendLayout()
        Me.Yc_type_GB.SuspendLayout()
        Me.Coord_type_GB.SuspendLayout()
        Me.InputType_GB.SuspendLayout()
        Me.SuspendLayout()
        '
        'START_BTN
        '
        Me.START_BTN.Location = New System.Drawing.Point(431, 164)
        Me.START_BTN.Name = "START_BTN"
        Me.START_BTN.Size = New System.Drawing.Size(120, 80)
        Me.START_BTN.TabIndex = 0
        Me.START_BTN.Text = "START"
        Me.START_BTN.UseVisualStyleBackColor = True
        '
        'DEM_TBX
        '
        Me.DEM_TBX.Location = New System.Drawing.Point(81, 25)
        Me.DEM_TBX.Name = "DEM_TBX"
        Me.DEM_TBX.Size = New System.Drawing.Size(470, 20)
        Me.DEM_TBX.TabIndex = 1
        Me.DEM_TBX.Text = "C:\Datos\Test 3\T3_DEM.grd"
        '
        'SAVE_TBX
        '
        Me.SAVE_TBX.Location = New System.Drawing.Point(81, 105)
        Me.SAVE_TBX.Name = "SAVE_TBX"
        Me.SAVE_TBX.Size = New System.Drawing.Size(470, 20)
        Me.SAVE_TBX.TabIndex = 2
        Me.SAVE_TBX.Text = "C:\Datos\Test 3\Results"
        '
        'MANNING_TBX
        '
        Me.MANNING_TBX.Location = New System.Drawing.Point(81, 52)
        Me.MANNING_TBX.Name = "MANNING_TBX"
        Me.MANNING_TBX.Size = New System.Drawing.Size(470, 20)
        Me.MANNING_TBX.TabIndex = 3
        Me.MANNING_TBX.Text = "C:\Datos\Test 3\T3_MANNING.grd"
        '
        'DEM_LBL
        '
        Me.DEM_LBL.AutoSize = True
        Me.DEM_LBL.Location = New System.Drawing.Point(41, 28)
        Me.DEM_LBL.Name = "DEM_LBL"
        Me.DEM_LBL.Size = New System.Drawing.Size(34, 13)
        Me.DEM_LBL.TabIndex = 5
        Me.DEM_LBL.Text = "DEM:"
        '
        'MANNING_LBL
        '
        Me.MANNING_LBL.AutoSize = True
        Me.MANNING_LBL.Location = New System.Drawing.Point(14, 55)
        Me.MANNING_LBL.Name = "MANNING_LBL"
        Me.MANNING_LBL.Size = New System.Drawing.Size(61, 13)
        Me.MANNING_LBL.TabIndex = 6
        Me.MANNING_LBL.Text = "MANNING:"
        '
        'SAVE_LBL
        '
        Me.SAVE_LBL.AutoSize = True
        Me.SAVE_LBL.Location = New System.Drawing.Point(37, 108)
        Me.SAVE_LBL.Name = "SAVE_LBL"
        Me.SAVE_LBL.Size = New System.Drawing.Size(38, 13)
        Me.SAVE_LBL.TabIndex = 7
        Me.SAVE_LBL.Text = "SAVE:"
        '
        'LISTRAIN_TBX
        '
        Me.LISTRAIN_TBX.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LISTRAIN_TBX.Location = New System.Drawing.Point(81, 79)
        Me.LISTRAIN_TBX.Name = "LISTRAIN_TBX"
        Me.LISTRAIN_TBX.Size = New System.Drawing.Size(470, 20)
        Me.LISTRAIN_TBX.TabIndex = 8
        Me.LISTRAIN_TBX.Text = "C:\Datos\Test 3\List_IN.txt"
        '
        'LISTRAIN_LBL
        '
        Me.LISTRAIN_LBL.AutoSize = True
        Me.LISTRAIN_LBL.Location = New System.Drawing.Point(6, 82)
        Me.LISTRAIN_LBL.Name = "LISTRAIN_LBL"
        Me.LISTRAIN_LBL.Size = New System.Drawing.Size(69, 13)
        Me.LISTRAIN_LBL.TabIndex = 9
        Me.LISTRAIN_LBL.Text = "LIST INPUT:"
        '
        'FAC_CORR_TBX
        '
        Me.FAC_CORR_TBX.Location = New System.Drawing.Point(148, 131)
        Me.FAC_CORR_TBX.Name = "FAC_CORR_TBX"
        Me.FAC_CORR_TBX.Size = New System.Drawing.Size(133, 20)
        Me.FAC_CORR_TBX.TabIndex = 10
        Me.FAC_CORR_TBX.Text = "0.001"
        Me.FAC_CORR_TBX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Factor_Corr_LBL
        '
        Me.Factor_Corr_LBL.AutoSize = True
        Me.Factor_Corr_LBL.Location = New System.Drawing.Point(78, 134)
        Me.Factor_Corr_LBL.Name = "Factor_Corr_LBL"
        Me.Factor_Corr_LBL.Size = New System.Drawing.Size(64, 13)
        Me.Factor_Corr_LBL.TabIndex = 11
        Me.Factor_Corr_LBL.Text = "FAC CORR:"
        '
        'H_CBTN
        '
        Me.H_CBTN.AutoSize = True
        Me.H_CBTN.Location = New System.Drawing.Point(6, 19)
        Me.H_CBTN.Name = "H_CBTN"
        Me.H_CBTN.Size = New System.Drawing.Size(55, 17)
        Me.H_CBTN.TabIndex = 12
        Me.H_CBTN.Text = "Depth"
        Me.H_CBTN.UseVisualStyleBackColor = True
        '
        'HMAX_CBTN
        '
        Me.HMAX_CBTN.AutoSize = True
        Me.HMAX_CBTN.Location = New System.Drawing.Point(6, 42)
        Me.HMAX_CBTN.Name = "HMAX_CBTN"
        Me.HMAX_CBTN.Size = New System.Drawing.Size(102, 17)
        Me.HMAX_CBTN.TabIndex = 13
        Me.HMAX_CBTN.Text = "Maximum Depth"
        Me.HMAX_CBTN.UseVisualStyleBackColor = True
        '
        'WL_CBTN
        '
        Me.WL_CBTN.AutoSize = True
        Me.WL_CBTN.Location = New System.Drawing.Point(6, 63)
        Me.WL_CBTN.Name = "WL_CBTN"
        Me.WL_CBTN.Size = New System.Drawing.Size(84, 17)
        Me.WL_CBTN.TabIndex = 14
        Me.WL_CBTN.Text = "Water Level"
        Me.WL_CBTN.UseVisualStyleBackColor = True
        '
        'Volumen_CBTN
        '
        Me.Volumen_CBTN.AutoSize = True
        Me.Volumen_CBTN.Location = New System.Drawing.Point(12, 28)
        Me.Volumen_CBTN.Name = "Volumen_CBTN"
        Me.Volumen_CBTN.Size = New System.Drawing.Size(61, 17)
        Me.Volumen_CBTN.TabIndex = 15
        Me.Volumen_CBTN.Text = "Volume"
        Me.Volumen_CBTN.UseVisualStyleBackColor = True
        '
        'Tirante_CBTN
        '
        Me.Tirante_CBTN.AutoSize = True
        Me.Tirante_CBTN.Location = New System.Drawing.Point(12, 51)
        Me.Tirante_CBTN.Name = "Tirante_CBTN"
        Me.Tirante_CBTN.Size = New System.Drawing.Size(55, 17)
        Me.Tirante_CBTN.TabIndex = 16
        Me.Tirante_CBTN.Text = "Depth"
        Me.Tirante_CBTN.UseVisualStyleBackColor = True
        '
        'Metros_CBTN
        '
        Me.Metros_CBTN.AutoSize = True
        Me.Metros_CBTN.Location = New System.Drawing.Point(11, 28)
        Me.Metros_CBTN.Name = "Metros_CBTN"
        Me.Metros_CBTN.Size = New System.Drawing.Size(58, 17)
        Me.Metros_CBTN.TabIndex = 17
        Me.Metros_CBTN.Text = "Meters"
        Me.Metros_CBTN.UseVisualStyleBackColor = True
        '
        'Grados_CBTN
        '
        Me.Grados_CBTN.AutoSize = True
        Me.Grados_CBTN.Location = New System.Drawing.Point(11, 51)
        Me.Grados_CBTN.Name = "Grados_CBTN"
        Me.Grados_CBTN.Size = New System.Drawing.Size(66, 17)
        Me.Grados_CBTN.TabIndex = 18
        Me.Grados_CBTN.Text = "Degrees"
        Me.Grados_CBTN.UseVisualStyleBackColor = True
        '
        'FAC_HMAX_TBX
        '
        Me.FAC_HMAX_TBX.Location = New System.Drawing.Point(418, 131)
        Me.FAC_HMAX_TBX.Name = "FAC_HMAX_TBX"
        Me.FAC_HMAX_TBX.Size = New System.Drawing.Size(133, 20)
        Me.FAC_HMAX_TBX.TabIndex = 19
        Me.FAC_HMAX_TBX.Text = "0.1"
        Me.FAC_HMAX_TBX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Factor_Hmax_LBL
        '
        Me.Factor_Hmax_LBL.AutoSize = True
        Me.Factor_Hmax_LBL.Location = New System.Drawing.Point(348, 134)
        Me.Factor_Hmax_LBL.Name = "Factor_Hmax_LBL"
        Me.Factor_Hmax_LBL.Size = New System.Drawing.Size(64, 13)
        Me.Factor_Hmax_LBL.TabIndex = 20
        Me.Factor_Hmax_LBL.Text = "FAC HMAX:"
        '
        'Input_GB
        '
        Me.Input_GB.Controls.Add(Me.Output_grid_GB)
        Me.Input_GB.Controls.Add(Me.START_BTN)
        Me.Input_GB.Controls.Add(Me.Yc_type_GB)
        Me.Input_GB.Controls.Add(Me.Coord_type_GB)
        Me.Input_GB.Controls.Add(Me.InputType_GB)
        Me.Input_GB.Controls.Add(Me.DEM_LBL)
        Me.Input_GB.Controls.Add(Me.FAC_HMAX_TBX)
        Me.Input_GB.Controls.Add(Me.Factor_Hmax_LBL)
        Me.Input_GB.Controls.Add(Me.MANNING_LBL)
        Me.Input_GB.Controls.Add(Me.LISTRAIN_LBL)
        Me.Input_GB.Controls.Add(Me.SAVE_LBL)
        Me.Input_GB.Controls.Add(Me.DEM_TBX)
        Me.Input_GB.Controls.Add(Me.MANNING_TBX)
        Me.Input_GB.Controls.Add(Me.LISTRAIN_TBX)
        Me.Input_GB.Controls.Add(Me.SAVE_TBX)
        Me.Input_GB.Controls.Add(Me.FAC_CORR_TBX)
        Me.Input_GB.Controls.Add(Me.Factor_Corr_LBL)
        Me.Input_GB.Location = New System.Drawing.Point(12, 12)
        Me.Input_GB.Name = "Input_GB"
        Me.Input_GB.Size = New System.Drawing.Size(565, 256)
        Me.Input_GB.TabIndex = 21
        Me.Input_GB.TabStop = False
        Me.Input_GB.Text = "Input"
        '
        'Output_grid_GB
        '
        Me.Output_grid_GB.Controls.Add(Me.H_CBTN)
        Me.Output_grid_GB.Controls.Add(Me.WL_CBTN)
        Me.Output_grid_GB.Controls.Add(Me.HMAX_CBTN)
        Me.Output_grid_GB.Location = New System.Drawing.Point(309, 158)
        Me.Output_grid_GB.Name = "Output_grid_GB"
        Me.Output_grid_GB.Size = New System.Drawing.Size(116, 86)
        Me.Output_grid_GB.TabIndex = 23
        Me.Output_grid_GB.TabStop = False
        Me.Output_grid_GB.Text = "Output grid"
        '
        'Yc_type_GB
        '
        Me.Yc_type_GB.Controls.Add(Me.Yc_Max_CBTN)
        Me.Yc_type_GB.Controls.Add(Me.Yc_Mean_CBTN)
        Me.Yc_type_GB.Controls.Add(Me.Yc_Min_CBTN)
        Me.Yc_type_GB.Location = New System.Drawing.Point(212, 158)
        Me.Yc_type_GB.Name = "Yc_type_GB"
        Me.Yc_type_GB.Size = New System.Drawing.Size(91, 86)
        Me.Yc_type_GB.TabIndex = 22
        Me.Yc_type_GB.TabStop = False
        Me.Yc_type_GB.Text = "Yc"
        '
        'Yc_Max_CBTN
        '
        Me.Yc_Max_CBTN.AutoSize = True
        Me.Yc_Max_CBTN.Location = New System.Drawing.Point(6, 65)
        Me.Yc_Max_CBTN.Name = "Yc_Max_CBTN"
        Me.Yc_Max_CBTN.Size = New System.Drawing.Size(70, 17)
        Me.Yc_Max_CBTN.TabIndex = 2
        Me.Yc_Max_CBTN.Text = "Maximum"
        Me.Yc_Max_CBTN.UseVisualStyleBackColor = True
        '
        'Yc_Mean_CBTN
        '
        Me.Yc_Mean_CBTN.AutoSize = True
        Me.Yc_Mean_CBTN.Location = New System.Drawing.Point(6, 42)
        Me.Yc_Mean_CBTN.Name = "Yc_Mean_CBTN"
        Me.Yc_Mean_CBTN.Size = New System.Drawing.Size(53, 17)
        Me.Yc_Mean_CBTN.TabIndex = 1
        Me.Yc_Mean_CBTN.Text = "Mean"
        Me.Yc_Mean_CBTN.UseVisualStyleBackColor = True
        '
        'Yc_Min_CBTN
        '
        Me.Yc_Min_CBTN.AutoSize = True
        Me.Yc_Min_CBTN.Location = New System.Drawing.Point(7, 19)
        Me.Yc_Min_CBTN.Name = "Yc_Min_CBTN"
        Me.Yc_Min_CBTN.Size = New System.Drawing.Size(67, 17)
        Me.Yc_Min_CBTN.TabIndex = 0
        Me.Yc_Min_CBTN.Text = "Minimum"
        Me.Yc_Min_CBTN.UseVisualStyleBackColor = True
        '
        'Coord_type_GB
        '
        Me.Coord_type_GB.Controls.Add(Me.Metros_CBTN)
        Me.Coord_type_GB.Controls.Add(Me.Grados_CBTN)
        Me.Coord_type_GB.Location = New System.Drawing.Point(116, 158)
        Me.Coord_type_GB.Name = "Coord_type_GB"
        Me.Coord_type_GB.Size = New System.Drawing.Size(83, 86)
        Me.Coord_type_GB.TabIndex = 22
        Me.Coord_type_GB.TabStop = False
        Me.Coord_type_GB.Text = "Coord type"
        '
        'InputType_GB
        '
        Me.InputType_GB.Controls.Add(Me.Volumen_CBTN)
        Me.InputType_GB.Controls.Add(Me.Tirante_CBTN)
        Me.InputType_GB.Location = New System.Drawing.Point(17, 158)
        Me.InputType_GB.Name = "InputType_GB"
        Me.InputType_GB.Size = New System.Drawing.Size(81, 86)
        Me.InputType_GB.TabIndex = 21
        Me.InputType_GB.TabStop = False
        Me.InputType_GB.Text = "Input type"
        '
        'Flood
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(594, 277)
        Me.Controls.Add(Me.Input_GB)
        Me.Name = "Flood"
        Me.Text = "Rapid Regional Flood Model"
        Me.Input_GB.ResumeLayout(False)
        Me.Input_GB.PerformLayout()
        Me.Output_grid_GB.ResumeLayout(False)
        Me.Output_grid_GB.PerformLayout()
        Me.Yc_type_GB.ResumeLayout(False)
        Me.Yc_type_GB.PerformLayout()
        Me.Coord_type_GB.ResumeLayout(False)
        Me.Coord_type_GB.PerformLayout()
        Me.InputType_GB.ResumeLayout(False)
        Me.InputType_GB.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents START_BTN As Button
    Friend WithEvents DEM_TBX As TextBox
    Friend WithEvents SAVE_TBX As TextBox
    Friend WithEvents MANNING_TBX As TextBox
    Friend WithEvents DEM_LBL As Label
    Friend WithEvents MANNING_LBL As Label
    Friend WithEvents SAVE_LBL As Label
    Friend WithEvents LISTRAIN_TBX As TextBox
    Friend WithEvents LISTRAIN_LBL As Label
    Friend WithEvents FAC_CORR_TBX As TextBox
    Friend WithEvents Factor_Corr_LBL As Label
    Friend WithEvents H_CBTN As CheckBox
    Friend WithEvents HMAX_CBTN As CheckBox
    Friend WithEvents WL_CBTN As CheckBox
    Friend WithEvents Volumen_CBTN As CheckBox
    Friend WithEvents Tirante_CBTN As CheckBox
    Friend WithEvents Metros_CBTN As CheckBox
    Friend WithEvents Grados_CBTN As CheckBox
    Friend WithEvents FAC_HMAX_TBX As TextBox
    Friend WithEvents Factor_Hmax_LBL As Label
    Friend WithEvents Input_GB As GroupBox
    Friend WithEvents Output_grid_GB As GroupBox
    Friend WithEvents Yc_type_GB As GroupBox
    Friend WithEvents Yc_Max_CBTN As CheckBox
    Friend WithEvents Yc_Mean_CBTN As CheckBox
    Friend WithEvents Yc_Min_CBTN As CheckBox
    Friend WithEvents Coord_type_GB As GroupBox
    Friend WithEvents InputType_GB As GroupBox
End Class
