<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form-Überschreibungen bereinigen die Komponentenliste.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Label1 = New Label()
        tbA = New TextBox()
        tbB = New TextBox()
        Label2 = New Label()
        Label3 = New Label()
        lbOperator = New ListBox()
        btnCalculate = New Button()
        tbResult = New TextBox()
        cbExamples = New ComboBox()
        Label4 = New Label()
        SplitContainer1 = New SplitContainer()
        WebView21 = New Microsoft.Web.WebView2.WinForms.WebView2()
        lbOpndsResult = New ListBox()
        Label5 = New Label()
        lbOrientation = New ListBox()
        CType(SplitContainer1, ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer1.Panel1.SuspendLayout()
        SplitContainer1.Panel2.SuspendLayout()
        SplitContainer1.SuspendLayout()
        CType(WebView21, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(15, 31)
        Label1.Margin = New Padding(4, 0, 4, 0)
        Label1.Name = "Label1"
        Label1.Size = New Size(85, 21)
        Label1.TabIndex = 0
        Label1.Text = "Operand A"
        ' 
        ' tbA
        ' 
        tbA.Location = New Point(15, 56)
        tbA.Margin = New Padding(4)
        tbA.Name = "tbA"
        tbA.Size = New Size(396, 29)
        tbA.TabIndex = 1
        ' 
        ' tbB
        ' 
        tbB.Location = New Point(528, 51)
        tbB.Margin = New Padding(4)
        tbB.Name = "tbB"
        tbB.Size = New Size(396, 29)
        tbB.TabIndex = 5
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(528, 26)
        Label2.Margin = New Padding(4, 0, 4, 0)
        Label2.Name = "Label2"
        Label2.Size = New Size(84, 21)
        Label2.TabIndex = 4
        Label2.Text = "Operand B"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(377, 20)
        Label3.Margin = New Padding(4, 0, 4, 0)
        Label3.Name = "Label3"
        Label3.Size = New Size(73, 21)
        Label3.TabIndex = 2
        Label3.Text = "Operator"
        ' 
        ' lbOperator
        ' 
        lbOperator.Font = New Font("Segoe UI", 14F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lbOperator.FormattingEnabled = True
        lbOperator.ItemHeight = 25
        lbOperator.Items.AddRange(New Object() {"+", "-", "*", "/"})
        lbOperator.Location = New Point(454, 2)
        lbOperator.Margin = New Padding(4)
        lbOperator.Name = "lbOperator"
        lbOperator.Size = New Size(22, 104)
        lbOperator.TabIndex = 3
        ' 
        ' btnCalculate
        ' 
        btnCalculate.Location = New Point(377, 111)
        btnCalculate.Name = "btnCalculate"
        btnCalculate.Size = New Size(166, 38)
        btnCalculate.TabIndex = 6
        btnCalculate.Text = "Calculate"
        btnCalculate.UseVisualStyleBackColor = True
        ' 
        ' tbResult
        ' 
        tbResult.Dock = DockStyle.Fill
        tbResult.Location = New Point(0, 0)
        tbResult.Multiline = True
        tbResult.Name = "tbResult"
        tbResult.ScrollBars = ScrollBars.Both
        tbResult.Size = New Size(408, 340)
        tbResult.TabIndex = 0
        ' 
        ' cbExamples
        ' 
        cbExamples.CausesValidation = False
        cbExamples.DropDownStyle = ComboBoxStyle.DropDownList
        cbExamples.FormattingEnabled = True
        cbExamples.Items.AddRange(New Object() {"1.234 + 4567", "1234/1000 + 4567/1000", "[1;2] + 4567", "[1;2,3,4] - [0;1,2]", "[1;2,3,4] * [0;1,2]", "[1;2,3,4] / [0;1,2]", "[1,(2)] + [1,(1,2)]", "[1,(2)] + [1,2]", "[1,(2)] * [1,2]", "e + 0", "pi + 0", "Phi + 0", "Gamma + 0"})
        cbExamples.Location = New Point(739, 9)
        cbExamples.Name = "cbExamples"
        cbExamples.Size = New Size(185, 29)
        cbExamples.TabIndex = 10
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Location = New Point(658, 12)
        Label4.Margin = New Padding(4, 0, 4, 0)
        Label4.Name = "Label4"
        Label4.Size = New Size(75, 21)
        Label4.TabIndex = 9
        Label4.Text = "Examples"
        ' 
        ' SplitContainer1
        ' 
        SplitContainer1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        SplitContainer1.Location = New Point(2, 159)
        SplitContainer1.Name = "SplitContainer1"
        ' 
        ' SplitContainer1.Panel1
        ' 
        SplitContainer1.Panel1.Controls.Add(tbResult)
        ' 
        ' SplitContainer1.Panel2
        ' 
        SplitContainer1.Panel2.Controls.Add(WebView21)
        SplitContainer1.Size = New Size(934, 340)
        SplitContainer1.SplitterDistance = 408
        SplitContainer1.SplitterWidth = 10
        SplitContainer1.TabIndex = 10
        ' 
        ' WebView21
        ' 
        WebView21.AllowExternalDrop = True
        WebView21.CreationProperties = Nothing
        WebView21.DefaultBackgroundColor = Color.White
        WebView21.Dock = DockStyle.Fill
        WebView21.Location = New Point(0, 0)
        WebView21.Name = "WebView21"
        WebView21.Size = New Size(516, 340)
        WebView21.TabIndex = 0
        WebView21.ZoomFactor = 1.0R
        ' 
        ' lbOpndsResult
        ' 
        lbOpndsResult.FormattingEnabled = True
        lbOpndsResult.ItemHeight = 21
        lbOpndsResult.Items.AddRange(New Object() {"Operand A", "Operand B", "Result"})
        lbOpndsResult.Location = New Point(682, 86)
        lbOpndsResult.Name = "lbOpndsResult"
        lbOpndsResult.Size = New Size(120, 67)
        lbOpndsResult.TabIndex = 8
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Location = New Point(618, 109)
        Label5.Margin = New Padding(4, 0, 4, 0)
        Label5.Name = "Label5"
        Label5.Size = New Size(52, 21)
        Label5.TabIndex = 7
        Label5.Text = "Show:"
        ' 
        ' lbOrientation
        ' 
        lbOrientation.FormattingEnabled = True
        lbOrientation.ItemHeight = 21
        lbOrientation.Items.AddRange(New Object() {"Vertical", "Horizontal"})
        lbOrientation.Location = New Point(826, 94)
        lbOrientation.Name = "lbOrientation"
        lbOrientation.Size = New Size(103, 46)
        lbOrientation.TabIndex = 11
        ' 
        ' Form1
        ' 
        AutoScaleDimensions = New SizeF(9F, 21F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(948, 511)
        Controls.Add(lbOrientation)
        Controls.Add(Label5)
        Controls.Add(lbOpndsResult)
        Controls.Add(SplitContainer1)
        Controls.Add(Label4)
        Controls.Add(cbExamples)
        Controls.Add(btnCalculate)
        Controls.Add(lbOperator)
        Controls.Add(Label3)
        Controls.Add(tbB)
        Controls.Add(Label2)
        Controls.Add(tbA)
        Controls.Add(Label1)
        Font = New Font("Segoe UI", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Margin = New Padding(4)
        MinimumSize = New Size(964, 550)
        Name = "Form1"
        Text = "Continued Fractions"
        SplitContainer1.Panel1.ResumeLayout(False)
        SplitContainer1.Panel1.PerformLayout()
        SplitContainer1.Panel2.ResumeLayout(False)
        CType(SplitContainer1, ComponentModel.ISupportInitialize).EndInit()
        SplitContainer1.ResumeLayout(False)
        CType(WebView21, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents tbA As TextBox
    Friend WithEvents tbB As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents lbOperator As ListBox
    Friend WithEvents btnCalculate As Button
    Friend WithEvents tbResult As TextBox
    Friend WithEvents cbExamples As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents WebView21 As Microsoft.Web.WebView2.WinForms.WebView2
    Friend WithEvents lbOpndsResult As ListBox
    Friend WithEvents Label5 As Label
    Friend WithEvents lbOrientation As ListBox
End Class
