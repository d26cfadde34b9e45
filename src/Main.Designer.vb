Partial Class Main
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MachineNameLabel As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents RequestDataGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents subjectLabel As System.Windows.Forms.Label
    Friend WithEvents subjectTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SubjectExplanationLabel As System.Windows.Forms.Label
    Friend WithEvents RequestCertificateButton As System.Windows.Forms.Button
    Friend WithEvents debugTextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ServerDataGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DCGUIDLabel As System.Windows.Forms.Label
    Friend WithEvents DomainNamingContextLabel As System.Windows.Forms.Label
    Friend WithEvents MachineDNSNameLabel As System.Windows.Forms.Label
    Friend WithEvents MachineName As System.Windows.Forms.Label
    Friend WithEvents DNSName As System.Windows.Forms.Label
    Friend WithEvents DCGUID As System.Windows.Forms.Label
    Friend WithEvents DomainNamingContext As System.Windows.Forms.Label
    Friend WithEvents currentDCCertificatesLabel As System.Windows.Forms.Label
    Friend WithEvents CurrentDCCertificatesCount As System.Windows.Forms.Label
    Friend WithEvents ViewCurrentDCCerts As System.Windows.Forms.Button
    Friend WithEvents RemoveACurrentDCCert As System.Windows.Forms.Button
    Friend WithEvents KeyLengthComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents keyLengthLabel As System.Windows.Forms.Label
    Friend WithEvents InstallCertificateButton As System.Windows.Forms.Button
    Friend WithEvents debugButton1 As System.Windows.Forms.Button

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Main))
        Me.MachineNameLabel = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.RequestDataGroupBox = New System.Windows.Forms.GroupBox
        Me.InstallCertificateButton = New System.Windows.Forms.Button
        Me.keyLengthLabel = New System.Windows.Forms.Label
        Me.RequestCertificateButton = New System.Windows.Forms.Button
        Me.SubjectExplanationLabel = New System.Windows.Forms.Label
        Me.subjectTextBox = New System.Windows.Forms.TextBox
        Me.subjectLabel = New System.Windows.Forms.Label
        Me.KeyLengthComboBox = New System.Windows.Forms.ComboBox
        Me.RemoveACurrentDCCert = New System.Windows.Forms.Button
        Me.ViewCurrentDCCerts = New System.Windows.Forms.Button
        Me.CurrentDCCertificatesCount = New System.Windows.Forms.Label
        Me.currentDCCertificatesLabel = New System.Windows.Forms.Label
        Me.DomainNamingContext = New System.Windows.Forms.Label
        Me.DCGUID = New System.Windows.Forms.Label
        Me.DNSName = New System.Windows.Forms.Label
        Me.MachineName = New System.Windows.Forms.Label
        Me.MachineDNSNameLabel = New System.Windows.Forms.Label
        Me.DomainNamingContextLabel = New System.Windows.Forms.Label
        Me.DCGUIDLabel = New System.Windows.Forms.Label
        Me.ServerDataGroupBox = New System.Windows.Forms.GroupBox
        Me.debugButton1 = New System.Windows.Forms.Button
        Me.debugTextBox1 = New System.Windows.Forms.TextBox
        Me.RequestDataGroupBox.SuspendLayout()
        Me.ServerDataGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'MachineNameLabel
        '
        Me.MachineNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MachineNameLabel.Location = New System.Drawing.Point(16, 32)
        Me.MachineNameLabel.Name = "MachineNameLabel"
        Me.MachineNameLabel.Size = New System.Drawing.Size(176, 16)
        Me.MachineNameLabel.TabIndex = 0
        Me.MachineNameLabel.Text = "Nombre de máquina"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Bitmap)
        Me.PictureBox1.Location = New System.Drawing.Point(376, 384)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(182, 66)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'RequestDataGroupBox
        '
        Me.RequestDataGroupBox.Controls.AddRange(New System.Windows.Forms.Control() {Me.InstallCertificateButton, Me.keyLengthLabel, Me.RequestCertificateButton, Me.SubjectExplanationLabel, Me.subjectTextBox, Me.subjectLabel, Me.KeyLengthComboBox})
        Me.RequestDataGroupBox.Location = New System.Drawing.Point(8, 208)
        Me.RequestDataGroupBox.Name = "RequestDataGroupBox"
        Me.RequestDataGroupBox.Size = New System.Drawing.Size(552, 168)
        Me.RequestDataGroupBox.TabIndex = 3
        Me.RequestDataGroupBox.TabStop = False
        Me.RequestDataGroupBox.Text = "Datos de la petición"
        '
        'InstallCertificateButton
        '
        Me.InstallCertificateButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InstallCertificateButton.Location = New System.Drawing.Point(400, 128)
        Me.InstallCertificateButton.Name = "InstallCertificateButton"
        Me.InstallCertificateButton.Size = New System.Drawing.Size(144, 24)
        Me.InstallCertificateButton.TabIndex = 16
        Me.InstallCertificateButton.Text = "Instalar certificado..."
        '
        'keyLengthLabel
        '
        Me.keyLengthLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.keyLengthLabel.Location = New System.Drawing.Point(16, 104)
        Me.keyLengthLabel.Name = "keyLengthLabel"
        Me.keyLengthLabel.Size = New System.Drawing.Size(104, 16)
        Me.keyLengthLabel.TabIndex = 15
        Me.keyLengthLabel.Text = "Longitud de clave:"
        '
        'RequestCertificateButton
        '
        Me.RequestCertificateButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RequestCertificateButton.Location = New System.Drawing.Point(400, 96)
        Me.RequestCertificateButton.Name = "RequestCertificateButton"
        Me.RequestCertificateButton.Size = New System.Drawing.Size(144, 24)
        Me.RequestCertificateButton.TabIndex = 5
        Me.RequestCertificateButton.Text = "Generar petición..."
        '
        'SubjectExplanationLabel
        '
        Me.SubjectExplanationLabel.Location = New System.Drawing.Point(136, 48)
        Me.SubjectExplanationLabel.Name = "SubjectExplanationLabel"
        Me.SubjectExplanationLabel.Size = New System.Drawing.Size(400, 40)
        Me.SubjectExplanationLabel.TabIndex = 4
        Me.SubjectExplanationLabel.Text = "Nota: No modifique el atributo Common Name (""CN= nombre DNS"") generado automátic" & _
            "amente. Es un atributo requerido para el correcto funcionamiento del Controlador" & _
            " de Dominio."
        '
        'subjectTextBox
        '
        Me.subjectTextBox.Location = New System.Drawing.Point(128, 24)
        Me.subjectTextBox.Name = "subjectTextBox"
        Me.subjectTextBox.Size = New System.Drawing.Size(416, 20)
        Me.subjectTextBox.TabIndex = 3
        Me.subjectTextBox.Text = ""
        '
        'subjectLabel
        '
        Me.subjectLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.subjectLabel.Location = New System.Drawing.Point(16, 24)
        Me.subjectLabel.Name = "subjectLabel"
        Me.subjectLabel.Size = New System.Drawing.Size(48, 16)
        Me.subjectLabel.TabIndex = 1
        Me.subjectLabel.Text = "Titular:"
        '
        'KeyLengthComboBox
        '
        Me.KeyLengthComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.KeyLengthComboBox.Items.AddRange(New Object() {"1024", "2048"})
        Me.KeyLengthComboBox.Location = New System.Drawing.Point(128, 104)
        Me.KeyLengthComboBox.Name = "KeyLengthComboBox"
        Me.KeyLengthComboBox.Size = New System.Drawing.Size(104, 21)
        Me.KeyLengthComboBox.TabIndex = 14
        '
        'RemoveACurrentDCCert
        '
        Me.RemoveACurrentDCCert.Enabled = False
        Me.RemoveACurrentDCCert.Location = New System.Drawing.Point(400, 152)
        Me.RemoveACurrentDCCert.Name = "RemoveACurrentDCCert"
        Me.RemoveACurrentDCCert.Size = New System.Drawing.Size(144, 24)
        Me.RemoveACurrentDCCert.TabIndex = 12
        Me.RemoveACurrentDCCert.Text = "Borrar un certificado..."
        '
        'ViewCurrentDCCerts
        '
        Me.ViewCurrentDCCerts.Enabled = False
        Me.ViewCurrentDCCerts.Location = New System.Drawing.Point(400, 120)
        Me.ViewCurrentDCCerts.Name = "ViewCurrentDCCerts"
        Me.ViewCurrentDCCerts.Size = New System.Drawing.Size(144, 24)
        Me.ViewCurrentDCCerts.TabIndex = 11
        Me.ViewCurrentDCCerts.Text = "Ver certificados..."
        '
        'CurrentDCCertificatesCount
        '
        Me.CurrentDCCertificatesCount.BackColor = System.Drawing.SystemColors.Info
        Me.CurrentDCCertificatesCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CurrentDCCertificatesCount.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CurrentDCCertificatesCount.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.CurrentDCCertificatesCount.Location = New System.Drawing.Point(200, 120)
        Me.CurrentDCCertificatesCount.Name = "CurrentDCCertificatesCount"
        Me.CurrentDCCertificatesCount.Size = New System.Drawing.Size(176, 16)
        Me.CurrentDCCertificatesCount.TabIndex = 10
        '
        'currentDCCertificatesLabel
        '
        Me.currentDCCertificatesLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.currentDCCertificatesLabel.Location = New System.Drawing.Point(8, 120)
        Me.currentDCCertificatesLabel.Name = "currentDCCertificatesLabel"
        Me.currentDCCertificatesLabel.Size = New System.Drawing.Size(184, 16)
        Me.currentDCCertificatesLabel.TabIndex = 9
        Me.currentDCCertificatesLabel.Text = "Número de certificados instalados"
        '
        'DomainNamingContext
        '
        Me.DomainNamingContext.BackColor = System.Drawing.SystemColors.Info
        Me.DomainNamingContext.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DomainNamingContext.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DomainNamingContext.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.DomainNamingContext.Location = New System.Drawing.Point(200, 72)
        Me.DomainNamingContext.Name = "DomainNamingContext"
        Me.DomainNamingContext.Size = New System.Drawing.Size(344, 16)
        Me.DomainNamingContext.TabIndex = 7
        '
        'DCGUID
        '
        Me.DCGUID.BackColor = System.Drawing.SystemColors.Info
        Me.DCGUID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DCGUID.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DCGUID.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.DCGUID.Location = New System.Drawing.Point(200, 96)
        Me.DCGUID.Name = "DCGUID"
        Me.DCGUID.Size = New System.Drawing.Size(344, 16)
        Me.DCGUID.TabIndex = 6
        '
        'DNSName
        '
        Me.DNSName.BackColor = System.Drawing.SystemColors.Info
        Me.DNSName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DNSName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DNSName.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.DNSName.Location = New System.Drawing.Point(200, 48)
        Me.DNSName.Name = "DNSName"
        Me.DNSName.Size = New System.Drawing.Size(344, 16)
        Me.DNSName.TabIndex = 8
        '
        'MachineName
        '
        Me.MachineName.BackColor = System.Drawing.SystemColors.Info
        Me.MachineName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MachineName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MachineName.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.MachineName.Location = New System.Drawing.Point(200, 24)
        Me.MachineName.Name = "MachineName"
        Me.MachineName.Size = New System.Drawing.Size(344, 16)
        Me.MachineName.TabIndex = 5
        '
        'MachineDNSNameLabel
        '
        Me.MachineDNSNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MachineDNSNameLabel.Location = New System.Drawing.Point(8, 48)
        Me.MachineDNSNameLabel.Name = "MachineDNSNameLabel"
        Me.MachineDNSNameLabel.Size = New System.Drawing.Size(176, 16)
        Me.MachineDNSNameLabel.TabIndex = 4
        Me.MachineDNSNameLabel.Text = "Nombre DNS"
        '
        'DomainNamingContextLabel
        '
        Me.DomainNamingContextLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DomainNamingContextLabel.Location = New System.Drawing.Point(8, 72)
        Me.DomainNamingContextLabel.Name = "DomainNamingContextLabel"
        Me.DomainNamingContextLabel.Size = New System.Drawing.Size(176, 16)
        Me.DomainNamingContextLabel.TabIndex = 3
        Me.DomainNamingContextLabel.Text = "Sufijo LDAP"
        '
        'DCGUIDLabel
        '
        Me.DCGUIDLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DCGUIDLabel.Location = New System.Drawing.Point(8, 96)
        Me.DCGUIDLabel.Name = "DCGUIDLabel"
        Me.DCGUIDLabel.Size = New System.Drawing.Size(176, 16)
        Me.DCGUIDLabel.TabIndex = 2
        Me.DCGUIDLabel.Text = "GUID de controlador de dominio"
        '
        'ServerDataGroupBox
        '
        Me.ServerDataGroupBox.Controls.AddRange(New System.Windows.Forms.Control() {Me.RemoveACurrentDCCert, Me.ViewCurrentDCCerts, Me.CurrentDCCertificatesCount, Me.currentDCCertificatesLabel, Me.DomainNamingContext, Me.DCGUID, Me.DNSName, Me.MachineName, Me.MachineDNSNameLabel, Me.DomainNamingContextLabel, Me.DCGUIDLabel})
        Me.ServerDataGroupBox.Location = New System.Drawing.Point(8, 8)
        Me.ServerDataGroupBox.Name = "ServerDataGroupBox"
        Me.ServerDataGroupBox.Size = New System.Drawing.Size(552, 192)
        Me.ServerDataGroupBox.TabIndex = 1
        Me.ServerDataGroupBox.TabStop = False
        Me.ServerDataGroupBox.Text = "Datos del servidor"
        '
        'debugButton1
        '
        Me.debugButton1.Location = New System.Drawing.Point(16, 416)
        Me.debugButton1.Name = "debugButton1"
        Me.debugButton1.Size = New System.Drawing.Size(280, 24)
        Me.debugButton1.TabIndex = 4
        Me.debugButton1.Text = "Cambiar DNSName en atributo othername"
        Me.debugButton1.Visible = False
        '
        'debugTextBox1
        '
        Me.debugTextBox1.Location = New System.Drawing.Point(16, 392)
        Me.debugTextBox1.Name = "debugTextBox1"
        Me.debugTextBox1.Size = New System.Drawing.Size(280, 20)
        Me.debugTextBox1.TabIndex = 5
        Me.debugTextBox1.Text = "Nuevo DNSName"
        Me.debugTextBox1.Visible = False
        '
        'Main
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(568, 455)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.debugTextBox1, Me.debugButton1, Me.RequestDataGroupBox, Me.PictureBox1, Me.MachineNameLabel, Me.ServerDataGroupBox})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Windows 2000 Domain Controller Certificate Request Helper"
        Me.RequestDataGroupBox.ResumeLayout(False)
        Me.ServerDataGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
