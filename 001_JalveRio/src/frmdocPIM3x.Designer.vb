<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmdocPIM3x
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmdocPIM3x))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdoAge15to25 = New System.Windows.Forms.RadioButton()
        Me.rdoAge60to80 = New System.Windows.Forms.RadioButton()
        Me.rdoAge50to60 = New System.Windows.Forms.RadioButton()
        Me.rdoAge1to15 = New System.Windows.Forms.RadioButton()
        Me.rdoAge40to50 = New System.Windows.Forms.RadioButton()
        Me.rdoAge25to30 = New System.Windows.Forms.RadioButton()
        Me.rdoAge30to40 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rdoSexMale = New System.Windows.Forms.RadioButton()
        Me.rdoSexFemale = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rdoRaceNepal = New System.Windows.Forms.RadioButton()
        Me.rdoRaceMalay = New System.Windows.Forms.RadioButton()
        Me.rdoRaceForeign = New System.Windows.Forms.RadioButton()
        Me.rdoRaceChinese = New System.Windows.Forms.RadioButton()
        Me.rdoRaceBangldesh = New System.Windows.Forms.RadioButton()
        Me.rdoRaceIndian = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rdoEduCollege = New System.Windows.Forms.RadioButton()
        Me.rdoEduSecondary = New System.Windows.Forms.RadioButton()
        Me.rdoEduUniversity = New System.Windows.Forms.RadioButton()
        Me.rdoEduPostGraduate = New System.Windows.Forms.RadioButton()
        Me.rdoEduNone = New System.Windows.Forms.RadioButton()
        Me.rdoEduPrimary = New System.Windows.Forms.RadioButton()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.rdoTransWalk = New System.Windows.Forms.RadioButton()
        Me.rdoTransBicycle = New System.Windows.Forms.RadioButton()
        Me.rdoTransMotorcycle = New System.Windows.Forms.RadioButton()
        Me.rdoTransOther = New System.Windows.Forms.RadioButton()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.rdoAge15to25)
        Me.GroupBox1.Controls.Add(Me.rdoAge60to80)
        Me.GroupBox1.Controls.Add(Me.rdoAge50to60)
        Me.GroupBox1.Controls.Add(Me.rdoAge1to15)
        Me.GroupBox1.Controls.Add(Me.rdoAge40to50)
        Me.GroupBox1.Controls.Add(Me.rdoAge25to30)
        Me.GroupBox1.Controls.Add(Me.rdoAge30to40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'rdoAge15to25
        '
        resources.ApplyResources(Me.rdoAge15to25, "rdoAge15to25")
        Me.rdoAge15to25.Name = "rdoAge15to25"
        Me.rdoAge15to25.TabStop = True
        Me.rdoAge15to25.UseVisualStyleBackColor = True
        '
        'rdoAge60to80
        '
        resources.ApplyResources(Me.rdoAge60to80, "rdoAge60to80")
        Me.rdoAge60to80.Name = "rdoAge60to80"
        Me.rdoAge60to80.TabStop = True
        Me.rdoAge60to80.UseVisualStyleBackColor = True
        '
        'rdoAge50to60
        '
        resources.ApplyResources(Me.rdoAge50to60, "rdoAge50to60")
        Me.rdoAge50to60.Name = "rdoAge50to60"
        Me.rdoAge50to60.TabStop = True
        Me.rdoAge50to60.UseVisualStyleBackColor = True
        '
        'rdoAge1to15
        '
        resources.ApplyResources(Me.rdoAge1to15, "rdoAge1to15")
        Me.rdoAge1to15.Name = "rdoAge1to15"
        Me.rdoAge1to15.TabStop = True
        Me.rdoAge1to15.UseVisualStyleBackColor = True
        '
        'rdoAge40to50
        '
        resources.ApplyResources(Me.rdoAge40to50, "rdoAge40to50")
        Me.rdoAge40to50.Name = "rdoAge40to50"
        Me.rdoAge40to50.TabStop = True
        Me.rdoAge40to50.UseVisualStyleBackColor = True
        '
        'rdoAge25to30
        '
        resources.ApplyResources(Me.rdoAge25to30, "rdoAge25to30")
        Me.rdoAge25to30.Name = "rdoAge25to30"
        Me.rdoAge25to30.TabStop = True
        Me.rdoAge25to30.UseVisualStyleBackColor = True
        '
        'rdoAge30to40
        '
        resources.ApplyResources(Me.rdoAge30to40, "rdoAge30to40")
        Me.rdoAge30to40.Name = "rdoAge30to40"
        Me.rdoAge30to40.TabStop = True
        Me.rdoAge30to40.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.rdoSexMale)
        Me.GroupBox2.Controls.Add(Me.rdoSexFemale)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'rdoSexMale
        '
        resources.ApplyResources(Me.rdoSexMale, "rdoSexMale")
        Me.rdoSexMale.Name = "rdoSexMale"
        Me.rdoSexMale.TabStop = True
        Me.rdoSexMale.UseVisualStyleBackColor = True
        '
        'rdoSexFemale
        '
        resources.ApplyResources(Me.rdoSexFemale, "rdoSexFemale")
        Me.rdoSexFemale.Name = "rdoSexFemale"
        Me.rdoSexFemale.TabStop = True
        Me.rdoSexFemale.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.rdoRaceNepal)
        Me.GroupBox3.Controls.Add(Me.rdoRaceMalay)
        Me.GroupBox3.Controls.Add(Me.rdoRaceForeign)
        Me.GroupBox3.Controls.Add(Me.rdoRaceChinese)
        Me.GroupBox3.Controls.Add(Me.rdoRaceBangldesh)
        Me.GroupBox3.Controls.Add(Me.rdoRaceIndian)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'rdoRaceNepal
        '
        resources.ApplyResources(Me.rdoRaceNepal, "rdoRaceNepal")
        Me.rdoRaceNepal.Name = "rdoRaceNepal"
        Me.rdoRaceNepal.TabStop = True
        Me.rdoRaceNepal.UseVisualStyleBackColor = True
        '
        'rdoRaceMalay
        '
        resources.ApplyResources(Me.rdoRaceMalay, "rdoRaceMalay")
        Me.rdoRaceMalay.Name = "rdoRaceMalay"
        Me.rdoRaceMalay.TabStop = True
        Me.rdoRaceMalay.UseVisualStyleBackColor = True
        '
        'rdoRaceForeign
        '
        resources.ApplyResources(Me.rdoRaceForeign, "rdoRaceForeign")
        Me.rdoRaceForeign.Name = "rdoRaceForeign"
        Me.rdoRaceForeign.TabStop = True
        Me.rdoRaceForeign.UseVisualStyleBackColor = True
        '
        'rdoRaceChinese
        '
        resources.ApplyResources(Me.rdoRaceChinese, "rdoRaceChinese")
        Me.rdoRaceChinese.Name = "rdoRaceChinese"
        Me.rdoRaceChinese.TabStop = True
        Me.rdoRaceChinese.UseVisualStyleBackColor = True
        '
        'rdoRaceBangldesh
        '
        resources.ApplyResources(Me.rdoRaceBangldesh, "rdoRaceBangldesh")
        Me.rdoRaceBangldesh.Name = "rdoRaceBangldesh"
        Me.rdoRaceBangldesh.TabStop = True
        Me.rdoRaceBangldesh.UseVisualStyleBackColor = True
        '
        'rdoRaceIndian
        '
        resources.ApplyResources(Me.rdoRaceIndian, "rdoRaceIndian")
        Me.rdoRaceIndian.Name = "rdoRaceIndian"
        Me.rdoRaceIndian.TabStop = True
        Me.rdoRaceIndian.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Controls.Add(Me.rdoEduCollege)
        Me.GroupBox4.Controls.Add(Me.rdoEduSecondary)
        Me.GroupBox4.Controls.Add(Me.rdoEduUniversity)
        Me.GroupBox4.Controls.Add(Me.rdoEduPostGraduate)
        Me.GroupBox4.Controls.Add(Me.rdoEduNone)
        Me.GroupBox4.Controls.Add(Me.rdoEduPrimary)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'rdoEduCollege
        '
        resources.ApplyResources(Me.rdoEduCollege, "rdoEduCollege")
        Me.rdoEduCollege.Name = "rdoEduCollege"
        Me.rdoEduCollege.TabStop = True
        Me.rdoEduCollege.UseVisualStyleBackColor = True
        '
        'rdoEduSecondary
        '
        resources.ApplyResources(Me.rdoEduSecondary, "rdoEduSecondary")
        Me.rdoEduSecondary.Name = "rdoEduSecondary"
        Me.rdoEduSecondary.TabStop = True
        Me.rdoEduSecondary.UseVisualStyleBackColor = True
        '
        'rdoEduUniversity
        '
        resources.ApplyResources(Me.rdoEduUniversity, "rdoEduUniversity")
        Me.rdoEduUniversity.Name = "rdoEduUniversity"
        Me.rdoEduUniversity.TabStop = True
        Me.rdoEduUniversity.UseVisualStyleBackColor = True
        '
        'rdoEduPostGraduate
        '
        resources.ApplyResources(Me.rdoEduPostGraduate, "rdoEduPostGraduate")
        Me.rdoEduPostGraduate.Name = "rdoEduPostGraduate"
        Me.rdoEduPostGraduate.TabStop = True
        Me.rdoEduPostGraduate.UseVisualStyleBackColor = True
        '
        'rdoEduNone
        '
        resources.ApplyResources(Me.rdoEduNone, "rdoEduNone")
        Me.rdoEduNone.Name = "rdoEduNone"
        Me.rdoEduNone.TabStop = True
        Me.rdoEduNone.UseVisualStyleBackColor = True
        '
        'rdoEduPrimary
        '
        resources.ApplyResources(Me.rdoEduPrimary, "rdoEduPrimary")
        Me.rdoEduPrimary.Name = "rdoEduPrimary"
        Me.rdoEduPrimary.TabStop = True
        Me.rdoEduPrimary.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Controls.Add(Me.rdoTransWalk)
        Me.GroupBox5.Controls.Add(Me.rdoTransBicycle)
        Me.GroupBox5.Controls.Add(Me.rdoTransMotorcycle)
        Me.GroupBox5.Controls.Add(Me.rdoTransOther)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'rdoTransWalk
        '
        resources.ApplyResources(Me.rdoTransWalk, "rdoTransWalk")
        Me.rdoTransWalk.Name = "rdoTransWalk"
        Me.rdoTransWalk.TabStop = True
        Me.rdoTransWalk.UseVisualStyleBackColor = True
        '
        'rdoTransBicycle
        '
        resources.ApplyResources(Me.rdoTransBicycle, "rdoTransBicycle")
        Me.rdoTransBicycle.Name = "rdoTransBicycle"
        Me.rdoTransBicycle.TabStop = True
        Me.rdoTransBicycle.UseVisualStyleBackColor = True
        '
        'rdoTransMotorcycle
        '
        resources.ApplyResources(Me.rdoTransMotorcycle, "rdoTransMotorcycle")
        Me.rdoTransMotorcycle.Name = "rdoTransMotorcycle"
        Me.rdoTransMotorcycle.TabStop = True
        Me.rdoTransMotorcycle.UseVisualStyleBackColor = True
        '
        'rdoTransOther
        '
        resources.ApplyResources(Me.rdoTransOther, "rdoTransOther")
        Me.rdoTransOther.Name = "rdoTransOther"
        Me.rdoTransOther.TabStop = True
        Me.rdoTransOther.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'frmdocPIM3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmdocPIM3x"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoAge60to80 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAge50to60 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAge1to15 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAge40to50 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAge25to30 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAge30to40 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSexMale As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSexFemale As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRaceNepal As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRaceMalay As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRaceForeign As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRaceChinese As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRaceBangldesh As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRaceIndian As System.Windows.Forms.RadioButton
    Friend WithEvents rdoEduCollege As System.Windows.Forms.RadioButton
    Friend WithEvents rdoEduSecondary As System.Windows.Forms.RadioButton
    Friend WithEvents rdoEduUniversity As System.Windows.Forms.RadioButton
    Friend WithEvents rdoEduPostGraduate As System.Windows.Forms.RadioButton
    Friend WithEvents rdoEduNone As System.Windows.Forms.RadioButton
    Friend WithEvents rdoEduPrimary As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTransWalk As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTransBicycle As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTransMotorcycle As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTransOther As System.Windows.Forms.RadioButton
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents rdoAge15to25 As System.Windows.Forms.RadioButton
End Class
