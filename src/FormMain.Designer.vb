<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LFileSrc = New System.Windows.Forms.Label()
        Me.LFileDist = New System.Windows.Forms.Label()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.BNExt = New System.Windows.Forms.Button()
        Me.BCancel = New System.Windows.Forms.Button()
        Me.LInfo = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CBPSComplex = New System.Windows.Forms.CheckBox()
        Me.CBKeyDriver = New System.Windows.Forms.CheckBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.RBWibu = New System.Windows.Forms.RadioButton()
        Me.RBSafenet = New System.Windows.Forms.RadioButton()
        Me.CBFramework4 = New System.Windows.Forms.CheckBox()
        Me.BBrowse = New System.Windows.Forms.Button()
        Me.TBPath = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UcFormHeader = New LanlaRen.UCFormHeader()
        Me.RBGuardant = New System.Windows.Forms.RadioButton()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'LFileSrc
        '
        Me.LFileSrc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LFileSrc.Location = New System.Drawing.Point(37, 98)
        Me.LFileSrc.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LFileSrc.Name = "LFileSrc"
        Me.LFileSrc.Size = New System.Drawing.Size(555, 39)
        Me.LFileSrc.TabIndex = 2
        Me.LFileSrc.Text = "LFileSrc"
        '
        'LFileDist
        '
        Me.LFileDist.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LFileDist.Location = New System.Drawing.Point(37, 158)
        Me.LFileDist.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LFileDist.Name = "LFileDist"
        Me.LFileDist.Size = New System.Drawing.Size(555, 41)
        Me.LFileDist.TabIndex = 3
        Me.LFileDist.Text = "LFileDist"
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(58, 210)
        Me.ProgressBar.Margin = New System.Windows.Forms.Padding(4)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(512, 16)
        Me.ProgressBar.TabIndex = 4
        '
        'BNExt
        '
        Me.BNExt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BNExt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BNExt.Location = New System.Drawing.Point(431, 398)
        Me.BNExt.Margin = New System.Windows.Forms.Padding(4)
        Me.BNExt.Name = "BNExt"
        Me.BNExt.Size = New System.Drawing.Size(103, 41)
        Me.BNExt.TabIndex = 5
        Me.BNExt.Text = "Установить"
        Me.BNExt.UseVisualStyleBackColor = True
        '
        'BCancel
        '
        Me.BCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BCancel.Location = New System.Drawing.Point(558, 398)
        Me.BCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.BCancel.Name = "BCancel"
        Me.BCancel.Size = New System.Drawing.Size(73, 41)
        Me.BCancel.TabIndex = 6
        Me.BCancel.Text = "Отмена"
        Me.BCancel.UseVisualStyleBackColor = True
        '
        'LInfo
        '
        Me.LInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LInfo.Location = New System.Drawing.Point(42, 20)
        Me.LInfo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LInfo.Name = "LInfo"
        Me.LInfo.Size = New System.Drawing.Size(503, 43)
        Me.LInfo.TabIndex = 8
        Me.LInfo.Text = "LInfo"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LFileDist)
        Me.Panel2.Controls.Add(Me.LInfo)
        Me.Panel2.Controls.Add(Me.LFileSrc)
        Me.Panel2.Controls.Add(Me.ProgressBar)
        Me.Panel2.Location = New System.Drawing.Point(0, 124)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(644, 266)
        Me.Panel2.TabIndex = 9
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CBPSComplex)
        Me.Panel1.Controls.Add(Me.CBKeyDriver)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.CBFramework4)
        Me.Panel1.Controls.Add(Me.BBrowse)
        Me.Panel1.Controls.Add(Me.TBPath)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(0, 124)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(644, 266)
        Me.Panel1.TabIndex = 10
        '
        'CBPSComplex
        '
        Me.CBPSComplex.AutoSize = True
        Me.CBPSComplex.Checked = True
        Me.CBPSComplex.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBPSComplex.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBPSComplex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CBPSComplex.Location = New System.Drawing.Point(68, 95)
        Me.CBPSComplex.Margin = New System.Windows.Forms.Padding(4)
        Me.CBPSComplex.Name = "CBPSComplex"
        Me.CBPSComplex.Size = New System.Drawing.Size(201, 22)
        Me.CBPSComplex.TabIndex = 6
        Me.CBPSComplex.Text = "Установка ПС:Комплекс"
        Me.CBPSComplex.UseVisualStyleBackColor = True
        '
        'CBKeyDriver
        '
        Me.CBKeyDriver.AutoSize = True
        Me.CBKeyDriver.Checked = True
        Me.CBKeyDriver.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBKeyDriver.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBKeyDriver.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CBKeyDriver.Location = New System.Drawing.Point(68, 158)
        Me.CBKeyDriver.Margin = New System.Windows.Forms.Padding(4)
        Me.CBKeyDriver.Name = "CBKeyDriver"
        Me.CBKeyDriver.Size = New System.Drawing.Size(217, 22)
        Me.CBKeyDriver.TabIndex = 0
        Me.CBKeyDriver.Text = "Установка драйвера ключа"
        Me.CBKeyDriver.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.RBGuardant)
        Me.Panel3.Controls.Add(Me.RBWibu)
        Me.Panel3.Controls.Add(Me.RBSafenet)
        Me.Panel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Panel3.Location = New System.Drawing.Point(84, 182)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(481, 84)
        Me.Panel3.TabIndex = 5
        '
        'RBWibu
        '
        Me.RBWibu.AutoSize = True
        Me.RBWibu.Checked = True
        Me.RBWibu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RBWibu.Location = New System.Drawing.Point(13, 4)
        Me.RBWibu.Margin = New System.Windows.Forms.Padding(4)
        Me.RBWibu.Name = "RBWibu"
        Me.RBWibu.Size = New System.Drawing.Size(246, 22)
        Me.RBWibu.TabIndex = 2
        Me.RBWibu.TabStop = True
        Me.RBWibu.Text = "Модель ключа - WIBU Systems"
        Me.RBWibu.UseVisualStyleBackColor = True
        '
        'RBSafenet
        '
        Me.RBSafenet.AutoSize = True
        Me.RBSafenet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RBSafenet.Location = New System.Drawing.Point(13, 52)
        Me.RBSafenet.Margin = New System.Windows.Forms.Padding(4)
        Me.RBSafenet.Name = "RBSafenet"
        Me.RBSafenet.Size = New System.Drawing.Size(332, 22)
        Me.RBSafenet.TabIndex = 1
        Me.RBSafenet.Text = "Модель ключа - Rainbow / Sentinel / SafeNet"
        Me.RBSafenet.UseVisualStyleBackColor = True
        '
        'CBFramework4
        '
        Me.CBFramework4.AutoSize = True
        Me.CBFramework4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBFramework4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CBFramework4.Location = New System.Drawing.Point(68, 126)
        Me.CBFramework4.Margin = New System.Windows.Forms.Padding(4)
        Me.CBFramework4.Name = "CBFramework4"
        Me.CBFramework4.Size = New System.Drawing.Size(271, 22)
        Me.CBFramework4.TabIndex = 4
        Me.CBFramework4.Text = "Установка Microsoft Framework 4.0"
        Me.CBFramework4.UseVisualStyleBackColor = True
        '
        'BBrowse
        '
        Me.BBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BBrowse.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BBrowse.Location = New System.Drawing.Point(511, 56)
        Me.BBrowse.Margin = New System.Windows.Forms.Padding(4)
        Me.BBrowse.Name = "BBrowse"
        Me.BBrowse.Size = New System.Drawing.Size(86, 28)
        Me.BBrowse.TabIndex = 2
        Me.BBrowse.Text = "Обзор"
        Me.BBrowse.UseVisualStyleBackColor = True
        '
        'TBPath
        '
        Me.TBPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TBPath.Location = New System.Drawing.Point(58, 60)
        Me.TBPath.Margin = New System.Windows.Forms.Padding(4)
        Me.TBPath.Name = "TBPath"
        Me.TBPath.ReadOnly = True
        Me.TBPath.Size = New System.Drawing.Size(445, 24)
        Me.TBPath.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(55, 35)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Папка для установки:"
        '
        'UcFormHeader
        '
        Me.UcFormHeader.Comment = "..."
        Me.UcFormHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.UcFormHeader.Head = "..."
        Me.UcFormHeader.Location = New System.Drawing.Point(0, 0)
        Me.UcFormHeader.Margin = New System.Windows.Forms.Padding(5)
        Me.UcFormHeader.Name = "UcFormHeader"
        Me.UcFormHeader.Size = New System.Drawing.Size(657, 115)
        Me.UcFormHeader.TabIndex = 7
        '
        'RBGuardant
        '
        Me.RBGuardant.AutoSize = True
        Me.RBGuardant.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RBGuardant.Location = New System.Drawing.Point(13, 28)
        Me.RBGuardant.Margin = New System.Windows.Forms.Padding(4)
        Me.RBGuardant.Name = "RBGuardant"
        Me.RBGuardant.Size = New System.Drawing.Size(206, 22)
        Me.RBGuardant.TabIndex = 3
        Me.RBGuardant.Text = "Модель ключа - Guardant"
        Me.RBGuardant.UseVisualStyleBackColor = True
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(657, 463)
        Me.Controls.Add(Me.UcFormHeader)
        Me.Controls.Add(Me.BCancel)
        Me.Controls.Add(Me.BNExt)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormMain"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Установка ПС:Комплекс..."
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LFileSrc As System.Windows.Forms.Label
    Friend WithEvents LFileDist As System.Windows.Forms.Label
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents BNExt As System.Windows.Forms.Button
    Friend WithEvents BCancel As System.Windows.Forms.Button
    Friend WithEvents UcFormHeader As LanlaRen.UCFormHeader
    Friend WithEvents LInfo As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BBrowse As System.Windows.Forms.Button
    Friend WithEvents TBPath As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RBWibu As System.Windows.Forms.RadioButton
    Friend WithEvents RBSafenet As System.Windows.Forms.RadioButton
    Friend WithEvents CBKeyDriver As System.Windows.Forms.CheckBox
    Friend WithEvents CBFramework4 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents CBPSComplex As System.Windows.Forms.CheckBox
    Friend WithEvents RBGuardant As System.Windows.Forms.RadioButton

End Class
