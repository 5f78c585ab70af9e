Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.txtTitulo = New System.Windows.Forms.TextBox()
        Me.lblIcono = New System.Windows.Forms.Label()
        Me.picIcono = New System.Windows.Forms.PictureBox()
        Me.cmbIconos = New System.Windows.Forms.ComboBox()
        Me.txtTexto = New System.Windows.Forms.TextBox()
        Me.lblTexto = New System.Windows.Forms.Label()
        Me.cmbMacros = New System.Windows.Forms.ComboBox()
        Me.lblMacros = New System.Windows.Forms.Label()
        Me.boxComando = New System.Windows.Forms.GroupBox()
        Me.picRaton = New System.Windows.Forms.PictureBox()
        Me.cmbRaton = New System.Windows.Forms.ComboBox()
        Me.btnPegar = New System.Windows.Forms.Button()
        Me.btnCopiar = New System.Windows.Forms.Button()
        Me.lblRetardo = New System.Windows.Forms.Label()
        Me.udRetardo = New System.Windows.Forms.NumericUpDown()
        Me.btnPreviewTexto = New System.Windows.Forms.Button()
        Me.btnBorrarComando = New System.Windows.Forms.Button()
        Me.btnBorrarHotkey = New System.Windows.Forms.Button()
        Me.btnTxtAleEditar = New System.Windows.Forms.Button()
        Me.lblTextoAleatorio = New System.Windows.Forms.Label()
        Me.btnTxtAleQuitar = New System.Windows.Forms.Button()
        Me.btnTxtAleAnadir = New System.Windows.Forms.Button()
        Me.cmbTextoAleatorio = New System.Windows.Forms.ComboBox()
        Me.picIconoMinimapa = New System.Windows.Forms.PictureBox()
        Me.btnGuardarComando = New System.Windows.Forms.Button()
        Me.btnBorrarCoords = New System.Windows.Forms.Button()
        Me.lblFinalHotkey = New System.Windows.Forms.Label()
        Me.chkHKRight = New System.Windows.Forms.CheckBox()
        Me.btnPing = New System.Windows.Forms.Button()
        Me.chkHKShift = New System.Windows.Forms.CheckBox()
        Me.txtHotKeys = New System.Windows.Forms.TextBox()
        Me.lblHotKeys = New System.Windows.Forms.Label()
        Me.chkHKAlt = New System.Windows.Forms.CheckBox()
        Me.chkHKCtrl = New System.Windows.Forms.CheckBox()
        Me.txtPing = New System.Windows.Forms.TextBox()
        Me.lblPing = New System.Windows.Forms.Label()
        Me.picPing = New System.Windows.Forms.PictureBox()
        Me.cmbIcoMiniMapa = New System.Windows.Forms.ComboBox()
        Me.lblIcoMiniMapa = New System.Windows.Forms.Label()
        Me.RbChatTodos = New System.Windows.Forms.RadioButton()
        Me.lblModoChat = New System.Windows.Forms.Label()
        Me.RbChatEquipo = New System.Windows.Forms.RadioButton()
        Me.chkNoAleatorio = New System.Windows.Forms.CheckBox()
        Me.picCoorNum = New System.Windows.Forms.PictureBox()
        Me.picCoorLetras = New System.Windows.Forms.PictureBox()
        Me.RbCmd1 = New System.Windows.Forms.RadioButton()
        Me.RbCmd0 = New System.Windows.Forms.RadioButton()
        Me.RbCmd2 = New System.Windows.Forms.RadioButton()
        Me.RbCmd3 = New System.Windows.Forms.RadioButton()
        Me.RbCmd5 = New System.Windows.Forms.RadioButton()
        Me.RbCmd4 = New System.Windows.Forms.RadioButton()
        Me.lblCmd0 = New System.Windows.Forms.Label()
        Me.lblCmd1 = New System.Windows.Forms.Label()
        Me.lblCmd2 = New System.Windows.Forms.Label()
        Me.lblCmd5 = New System.Windows.Forms.Label()
        Me.lblCmd4 = New System.Windows.Forms.Label()
        Me.lblCmd3 = New System.Windows.Forms.Label()
        Me.lblTxtCmd0 = New System.Windows.Forms.Label()
        Me.lblTxtCmd1 = New System.Windows.Forms.Label()
        Me.lblTxtCmd2 = New System.Windows.Forms.Label()
        Me.lblTxtCmd5 = New System.Windows.Forms.Label()
        Me.lblTxtCmd4 = New System.Windows.Forms.Label()
        Me.lblTxtCmd3 = New System.Windows.Forms.Label()
        Me.boxRadial = New System.Windows.Forms.GroupBox()
        Me.btnRbCmd6 = New System.Windows.Forms.Button()
        Me.cmbRbCmd6 = New System.Windows.Forms.ComboBox()
        Me.RbCmd6 = New System.Windows.Forms.RadioButton()
        Me.cmbMapas = New System.Windows.Forms.ComboBox()
        Me.boxHotkeys = New System.Windows.Forms.GroupBox()
        Me.lstHotkeys = New System.Windows.Forms.ListView()
        Me.btnHotkeyAnadir = New System.Windows.Forms.Button()
        Me.btnGuardarConfiguracion = New System.Windows.Forms.Button()
        Me.btnRecargarConfiguracion = New System.Windows.Forms.Button()
        Me.DialogoAbrir = New System.Windows.Forms.FolderBrowserDialog()
        Me.btnAbrirConfig = New System.Windows.Forms.Button()
        Me.btnIdioma = New System.Windows.Forms.Button()
        Me.btnAcercade = New System.Windows.Forms.Button()
        Me.boxAcercade = New System.Windows.Forms.GroupBox()
        Me.txtActualizaciones = New System.Windows.Forms.TextBox()
        Me.lblActualizaciones = New System.Windows.Forms.Label()
        Me.lblFuncionaCon = New System.Windows.Forms.Label()
        Me.lblAcercade3 = New System.Windows.Forms.Label()
        Me.lblDirecionPost = New System.Windows.Forms.Label()
        Me.lblAcercade2 = New System.Windows.Forms.Label()
        Me.lblDireccionBTC = New System.Windows.Forms.Label()
        Me.btnDonarPaypal = New System.Windows.Forms.Button()
        Me.picPayPal = New System.Windows.Forms.PictureBox()
        Me.picLogoBitcoin = New System.Windows.Forms.PictureBox()
        Me.txtBitcoin = New System.Windows.Forms.TextBox()
        Me.picQR = New System.Windows.Forms.PictureBox()
        Me.lblProgramadoPor = New System.Windows.Forms.Label()
        Me.lblAcercade1 = New System.Windows.Forms.Label()
        Me.btnSalirAcercade = New System.Windows.Forms.Button()
        Me.btnVaciarConfig = New System.Windows.Forms.Button()
        Me.boxTipo = New System.Windows.Forms.GroupBox()
        Me.RbTipo_Clase = New System.Windows.Forms.RadioButton()
        Me.RbTipo_Especifico = New System.Windows.Forms.RadioButton()
        Me.RbTipo_Mapa = New System.Windows.Forms.RadioButton()
        Me.RbTipo_HotKeys = New System.Windows.Forms.RadioButton()
        Me.RbTipo_General = New System.Windows.Forms.RadioButton()
        Me.boxClase = New System.Windows.Forms.GroupBox()
        Me.RbClase_Medio = New System.Windows.Forms.RadioButton()
        Me.RbClase_Arty = New System.Windows.Forms.RadioButton()
        Me.RbClase_Ligero = New System.Windows.Forms.RadioButton()
        Me.RbClase_Pesado = New System.Windows.Forms.RadioButton()
        Me.RbClase_AT = New System.Windows.Forms.RadioButton()
        Me.boxCmds = New System.Windows.Forms.GroupBox()
        Me.btnCmdMostrarAlias = New System.Windows.Forms.Button()
        Me.cmbCmdsAlias = New System.Windows.Forms.ComboBox()
        Me.lblCmdsAlias = New System.Windows.Forms.Label()
        Me.RbCmds_Comunes = New System.Windows.Forms.RadioButton()
        Me.RbCmds_Equipo = New System.Windows.Forms.RadioButton()
        Me.RbCmds_Enemigo = New System.Windows.Forms.RadioButton()
        Me.boxVacio1 = New System.Windows.Forms.GroupBox()
        Me.boxVacio2 = New System.Windows.Forms.GroupBox()
        Me.boxEspecifico = New System.Windows.Forms.GroupBox()
        Me.lblNacion = New System.Windows.Forms.Label()
        Me.picNacion = New System.Windows.Forms.PictureBox()
        Me.picContornoTanque = New System.Windows.Forms.PictureBox()
        Me.btnEspecificoEditar = New System.Windows.Forms.Button()
        Me.btnEspecificoQuitar = New System.Windows.Forms.Button()
        Me.btnEspecificoAnadir = New System.Windows.Forms.Button()
        Me.cmbEspecificoTanques = New System.Windows.Forms.ComboBox()
        Me.lblEspecificoTanques = New System.Windows.Forms.Label()
        Me.boxMapas = New System.Windows.Forms.GroupBox()
        Me.cmbMapasTeclaMenu = New System.Windows.Forms.ComboBox()
        Me.lblMapasTeclaMenu = New System.Windows.Forms.Label()
        Me.lblMapasSelecionar = New System.Windows.Forms.Label()
        Me.DialogoAbrirArchivo = New System.Windows.Forms.OpenFileDialog()
        CType(Me.picIcono, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.boxComando.SuspendLayout()
        CType(Me.picRaton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udRetardo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picIconoMinimapa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCoorNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCoorLetras, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.boxRadial.SuspendLayout()
        Me.boxHotkeys.SuspendLayout()
        Me.boxAcercade.SuspendLayout()
        CType(Me.picPayPal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogoBitcoin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picQR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.boxTipo.SuspendLayout()
        Me.boxClase.SuspendLayout()
        Me.boxCmds.SuspendLayout()
        Me.boxEspecifico.SuspendLayout()
        CType(Me.picNacion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picContornoTanque, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.boxMapas.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitulo
        '
        resources.ApplyResources(Me.lblTitulo, "lblTitulo")
        Me.lblTitulo.Name = "lblTitulo"
        '
        'txtTitulo
        '
        resources.ApplyResources(Me.txtTitulo, "txtTitulo")
        Me.txtTitulo.Name = "txtTitulo"
        '
        'lblIcono
        '
        resources.ApplyResources(Me.lblIcono, "lblIcono")
        Me.lblIcono.Name = "lblIcono"
        '
        'picIcono
        '
        Me.picIcono.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.picIcono.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picIcono, "picIcono")
        Me.picIcono.Name = "picIcono"
        Me.picIcono.TabStop = False
        '
        'cmbIconos
        '
        Me.cmbIconos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIconos.FormattingEnabled = True
        Me.cmbIconos.Items.AddRange(New Object() {resources.GetString("cmbIconos.Items"), resources.GetString("cmbIconos.Items1"), resources.GetString("cmbIconos.Items2"), resources.GetString("cmbIconos.Items3"), resources.GetString("cmbIconos.Items4"), resources.GetString("cmbIconos.Items5"), resources.GetString("cmbIconos.Items6"), resources.GetString("cmbIconos.Items7"), resources.GetString("cmbIconos.Items8"), resources.GetString("cmbIconos.Items9"), resources.GetString("cmbIconos.Items10"), resources.GetString("cmbIconos.Items11")})
        resources.ApplyResources(Me.cmbIconos, "cmbIconos")
        Me.cmbIconos.Name = "cmbIconos"
        '
        'txtTexto
        '
        resources.ApplyResources(Me.txtTexto, "txtTexto")
        Me.txtTexto.Name = "txtTexto"
        '
        'lblTexto
        '
        resources.ApplyResources(Me.lblTexto, "lblTexto")
        Me.lblTexto.Name = "lblTexto"
        '
        'cmbMacros
        '
        Me.cmbMacros.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMacros.DropDownWidth = 100
        Me.cmbMacros.FormattingEnabled = True
        Me.cmbMacros.Items.AddRange(New Object() {resources.GetString("cmbMacros.Items"), resources.GetString("cmbMacros.Items1"), resources.GetString("cmbMacros.Items2"), resources.GetString("cmbMacros.Items3"), resources.GetString("cmbMacros.Items4"), resources.GetString("cmbMacros.Items5"), resources.GetString("cmbMacros.Items6"), resources.GetString("cmbMacros.Items7"), resources.GetString("cmbMacros.Items8"), resources.GetString("cmbMacros.Items9"), resources.GetString("cmbMacros.Items10"), resources.GetString("cmbMacros.Items11"), resources.GetString("cmbMacros.Items12"), resources.GetString("cmbMacros.Items13"), resources.GetString("cmbMacros.Items14"), resources.GetString("cmbMacros.Items15")})
        resources.ApplyResources(Me.cmbMacros, "cmbMacros")
        Me.cmbMacros.Name = "cmbMacros"
        '
        'lblMacros
        '
        resources.ApplyResources(Me.lblMacros, "lblMacros")
        Me.lblMacros.Name = "lblMacros"
        '
        'boxComando
        '
        Me.boxComando.Controls.Add(Me.cmbRaton)
        Me.boxComando.Controls.Add(Me.btnPegar)
        Me.boxComando.Controls.Add(Me.btnCopiar)
        Me.boxComando.Controls.Add(Me.lblRetardo)
        Me.boxComando.Controls.Add(Me.udRetardo)
        Me.boxComando.Controls.Add(Me.btnPreviewTexto)
        Me.boxComando.Controls.Add(Me.btnBorrarComando)
        Me.boxComando.Controls.Add(Me.btnBorrarHotkey)
        Me.boxComando.Controls.Add(Me.btnTxtAleEditar)
        Me.boxComando.Controls.Add(Me.lblTextoAleatorio)
        Me.boxComando.Controls.Add(Me.btnTxtAleQuitar)
        Me.boxComando.Controls.Add(Me.btnTxtAleAnadir)
        Me.boxComando.Controls.Add(Me.cmbTextoAleatorio)
        Me.boxComando.Controls.Add(Me.picIconoMinimapa)
        Me.boxComando.Controls.Add(Me.btnGuardarComando)
        Me.boxComando.Controls.Add(Me.btnBorrarCoords)
        Me.boxComando.Controls.Add(Me.lblFinalHotkey)
        Me.boxComando.Controls.Add(Me.chkHKRight)
        Me.boxComando.Controls.Add(Me.btnPing)
        Me.boxComando.Controls.Add(Me.chkHKShift)
        Me.boxComando.Controls.Add(Me.lblTitulo)
        Me.boxComando.Controls.Add(Me.txtHotKeys)
        Me.boxComando.Controls.Add(Me.txtTitulo)
        Me.boxComando.Controls.Add(Me.lblHotKeys)
        Me.boxComando.Controls.Add(Me.chkHKAlt)
        Me.boxComando.Controls.Add(Me.lblIcono)
        Me.boxComando.Controls.Add(Me.chkHKCtrl)
        Me.boxComando.Controls.Add(Me.txtPing)
        Me.boxComando.Controls.Add(Me.picIcono)
        Me.boxComando.Controls.Add(Me.lblPing)
        Me.boxComando.Controls.Add(Me.cmbIconos)
        Me.boxComando.Controls.Add(Me.picPing)
        Me.boxComando.Controls.Add(Me.txtTexto)
        Me.boxComando.Controls.Add(Me.cmbIcoMiniMapa)
        Me.boxComando.Controls.Add(Me.lblTexto)
        Me.boxComando.Controls.Add(Me.cmbMacros)
        Me.boxComando.Controls.Add(Me.lblIcoMiniMapa)
        Me.boxComando.Controls.Add(Me.lblMacros)
        Me.boxComando.Controls.Add(Me.RbChatTodos)
        Me.boxComando.Controls.Add(Me.lblModoChat)
        Me.boxComando.Controls.Add(Me.RbChatEquipo)
        Me.boxComando.Controls.Add(Me.chkNoAleatorio)
        Me.boxComando.Controls.Add(Me.picCoorNum)
        Me.boxComando.Controls.Add(Me.picCoorLetras)
        Me.boxComando.Controls.Add(Me.picRaton)
        resources.ApplyResources(Me.boxComando, "boxComando")
        Me.boxComando.Name = "boxComando"
        Me.boxComando.TabStop = False
        '
        'picRaton
        '
        resources.ApplyResources(Me.picRaton, "picRaton")
        Me.picRaton.Name = "picRaton"
        Me.picRaton.TabStop = False
        '
        'cmbRaton
        '
        Me.cmbRaton.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRaton.DropDownWidth = 80
        Me.cmbRaton.FormattingEnabled = True
        Me.cmbRaton.Items.AddRange(New Object() {resources.GetString("cmbRaton.Items"), resources.GetString("cmbRaton.Items1"), resources.GetString("cmbRaton.Items2"), resources.GetString("cmbRaton.Items3"), resources.GetString("cmbRaton.Items4"), resources.GetString("cmbRaton.Items5"), resources.GetString("cmbRaton.Items6"), resources.GetString("cmbRaton.Items7")})
        resources.ApplyResources(Me.cmbRaton, "cmbRaton")
        Me.cmbRaton.Name = "cmbRaton"
        '
        'btnPegar
        '
        resources.ApplyResources(Me.btnPegar, "btnPegar")
        Me.btnPegar.Name = "btnPegar"
        Me.btnPegar.UseVisualStyleBackColor = True
        '
        'btnCopiar
        '
        resources.ApplyResources(Me.btnCopiar, "btnCopiar")
        Me.btnCopiar.Name = "btnCopiar"
        Me.btnCopiar.UseVisualStyleBackColor = True
        '
        'lblRetardo
        '
        resources.ApplyResources(Me.lblRetardo, "lblRetardo")
        Me.lblRetardo.Name = "lblRetardo"
        '
        'udRetardo
        '
        resources.ApplyResources(Me.udRetardo, "udRetardo")
        Me.udRetardo.Name = "udRetardo"
        '
        'btnPreviewTexto
        '
        resources.ApplyResources(Me.btnPreviewTexto, "btnPreviewTexto")
        Me.btnPreviewTexto.Name = "btnPreviewTexto"
        Me.btnPreviewTexto.UseVisualStyleBackColor = True
        '
        'btnBorrarComando
        '
        resources.ApplyResources(Me.btnBorrarComando, "btnBorrarComando")
        Me.btnBorrarComando.Name = "btnBorrarComando"
        Me.btnBorrarComando.UseVisualStyleBackColor = True
        '
        'btnBorrarHotkey
        '
        resources.ApplyResources(Me.btnBorrarHotkey, "btnBorrarHotkey")
        Me.btnBorrarHotkey.Name = "btnBorrarHotkey"
        Me.btnBorrarHotkey.UseVisualStyleBackColor = True
        '
        'btnTxtAleEditar
        '
        resources.ApplyResources(Me.btnTxtAleEditar, "btnTxtAleEditar")
        Me.btnTxtAleEditar.Name = "btnTxtAleEditar"
        Me.btnTxtAleEditar.UseVisualStyleBackColor = True
        '
        'lblTextoAleatorio
        '
        resources.ApplyResources(Me.lblTextoAleatorio, "lblTextoAleatorio")
        Me.lblTextoAleatorio.Name = "lblTextoAleatorio"
        '
        'btnTxtAleQuitar
        '
        resources.ApplyResources(Me.btnTxtAleQuitar, "btnTxtAleQuitar")
        Me.btnTxtAleQuitar.Name = "btnTxtAleQuitar"
        Me.btnTxtAleQuitar.UseVisualStyleBackColor = True
        '
        'btnTxtAleAnadir
        '
        resources.ApplyResources(Me.btnTxtAleAnadir, "btnTxtAleAnadir")
        Me.btnTxtAleAnadir.Name = "btnTxtAleAnadir"
        Me.btnTxtAleAnadir.UseVisualStyleBackColor = True
        '
        'cmbTextoAleatorio
        '
        Me.cmbTextoAleatorio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTextoAleatorio.DropDownWidth = 500
        Me.cmbTextoAleatorio.FormattingEnabled = True
        resources.ApplyResources(Me.cmbTextoAleatorio, "cmbTextoAleatorio")
        Me.cmbTextoAleatorio.Name = "cmbTextoAleatorio"
        '
        'picIconoMinimapa
        '
        Me.picIconoMinimapa.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.picIconoMinimapa.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picIconoMinimapa, "picIconoMinimapa")
        Me.picIconoMinimapa.Name = "picIconoMinimapa"
        Me.picIconoMinimapa.TabStop = False
        '
        'btnGuardarComando
        '
        resources.ApplyResources(Me.btnGuardarComando, "btnGuardarComando")
        Me.btnGuardarComando.Name = "btnGuardarComando"
        Me.btnGuardarComando.UseVisualStyleBackColor = True
        '
        'btnBorrarCoords
        '
        resources.ApplyResources(Me.btnBorrarCoords, "btnBorrarCoords")
        Me.btnBorrarCoords.Name = "btnBorrarCoords"
        Me.btnBorrarCoords.UseVisualStyleBackColor = True
        '
        'lblFinalHotkey
        '
        resources.ApplyResources(Me.lblFinalHotkey, "lblFinalHotkey")
        Me.lblFinalHotkey.ForeColor = System.Drawing.Color.Navy
        Me.lblFinalHotkey.Name = "lblFinalHotkey"
        Me.lblFinalHotkey.Tag = ""
        '
        'chkHKRight
        '
        resources.ApplyResources(Me.chkHKRight, "chkHKRight")
        Me.chkHKRight.Name = "chkHKRight"
        Me.chkHKRight.UseVisualStyleBackColor = True
        '
        'btnPing
        '
        resources.ApplyResources(Me.btnPing, "btnPing")
        Me.btnPing.Name = "btnPing"
        Me.btnPing.UseVisualStyleBackColor = True
        '
        'chkHKShift
        '
        resources.ApplyResources(Me.chkHKShift, "chkHKShift")
        Me.chkHKShift.Name = "chkHKShift"
        Me.chkHKShift.UseVisualStyleBackColor = True
        '
        'txtHotKeys
        '
        Me.txtHotKeys.AcceptsTab = True
        resources.ApplyResources(Me.txtHotKeys, "txtHotKeys")
        Me.txtHotKeys.Name = "txtHotKeys"
        Me.txtHotKeys.Tag = ""
        '
        'lblHotKeys
        '
        resources.ApplyResources(Me.lblHotKeys, "lblHotKeys")
        Me.lblHotKeys.Name = "lblHotKeys"
        '
        'chkHKAlt
        '
        resources.ApplyResources(Me.chkHKAlt, "chkHKAlt")
        Me.chkHKAlt.Name = "chkHKAlt"
        Me.chkHKAlt.UseVisualStyleBackColor = True
        '
        'chkHKCtrl
        '
        resources.ApplyResources(Me.chkHKCtrl, "chkHKCtrl")
        Me.chkHKCtrl.Name = "chkHKCtrl"
        Me.chkHKCtrl.UseVisualStyleBackColor = True
        '
        'txtPing
        '
        resources.ApplyResources(Me.txtPing, "txtPing")
        Me.txtPing.Name = "txtPing"
        '
        'lblPing
        '
        resources.ApplyResources(Me.lblPing, "lblPing")
        Me.lblPing.Name = "lblPing"
        '
        'picPing
        '
        Me.picPing.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.picPing.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picPing, "picPing")
        Me.picPing.Name = "picPing"
        Me.picPing.TabStop = False
        '
        'cmbIcoMiniMapa
        '
        Me.cmbIcoMiniMapa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIcoMiniMapa.FormattingEnabled = True
        Me.cmbIcoMiniMapa.Items.AddRange(New Object() {resources.GetString("cmbIcoMiniMapa.Items"), resources.GetString("cmbIcoMiniMapa.Items1"), resources.GetString("cmbIcoMiniMapa.Items2"), resources.GetString("cmbIcoMiniMapa.Items3"), resources.GetString("cmbIcoMiniMapa.Items4"), resources.GetString("cmbIcoMiniMapa.Items5"), resources.GetString("cmbIcoMiniMapa.Items6"), resources.GetString("cmbIcoMiniMapa.Items7"), resources.GetString("cmbIcoMiniMapa.Items8"), resources.GetString("cmbIcoMiniMapa.Items9"), resources.GetString("cmbIcoMiniMapa.Items10"), resources.GetString("cmbIcoMiniMapa.Items11"), resources.GetString("cmbIcoMiniMapa.Items12")})
        resources.ApplyResources(Me.cmbIcoMiniMapa, "cmbIcoMiniMapa")
        Me.cmbIcoMiniMapa.Name = "cmbIcoMiniMapa"
        '
        'lblIcoMiniMapa
        '
        resources.ApplyResources(Me.lblIcoMiniMapa, "lblIcoMiniMapa")
        Me.lblIcoMiniMapa.Name = "lblIcoMiniMapa"
        '
        'RbChatTodos
        '
        resources.ApplyResources(Me.RbChatTodos, "RbChatTodos")
        Me.RbChatTodos.ForeColor = System.Drawing.Color.Red
        Me.RbChatTodos.Name = "RbChatTodos"
        Me.RbChatTodos.UseVisualStyleBackColor = True
        '
        'lblModoChat
        '
        resources.ApplyResources(Me.lblModoChat, "lblModoChat")
        Me.lblModoChat.Name = "lblModoChat"
        '
        'RbChatEquipo
        '
        resources.ApplyResources(Me.RbChatEquipo, "RbChatEquipo")
        Me.RbChatEquipo.Checked = True
        Me.RbChatEquipo.ForeColor = System.Drawing.Color.Green
        Me.RbChatEquipo.Name = "RbChatEquipo"
        Me.RbChatEquipo.TabStop = True
        Me.RbChatEquipo.UseVisualStyleBackColor = True
        '
        'chkNoAleatorio
        '
        resources.ApplyResources(Me.chkNoAleatorio, "chkNoAleatorio")
        Me.chkNoAleatorio.Name = "chkNoAleatorio"
        Me.chkNoAleatorio.UseVisualStyleBackColor = True
        '
        'picCoorNum
        '
        resources.ApplyResources(Me.picCoorNum, "picCoorNum")
        Me.picCoorNum.Name = "picCoorNum"
        Me.picCoorNum.TabStop = False
        '
        'picCoorLetras
        '
        resources.ApplyResources(Me.picCoorLetras, "picCoorLetras")
        Me.picCoorLetras.Name = "picCoorLetras"
        Me.picCoorLetras.TabStop = False
        '
        'RbCmd1
        '
        resources.ApplyResources(Me.RbCmd1, "RbCmd1")
        Me.RbCmd1.BackColor = System.Drawing.SystemColors.Control
        Me.RbCmd1.Name = "RbCmd1"
        Me.RbCmd1.TabStop = True
        Me.RbCmd1.UseVisualStyleBackColor = False
        '
        'RbCmd0
        '
        resources.ApplyResources(Me.RbCmd0, "RbCmd0")
        Me.RbCmd0.BackColor = System.Drawing.SystemColors.Control
        Me.RbCmd0.Name = "RbCmd0"
        Me.RbCmd0.TabStop = True
        Me.RbCmd0.UseVisualStyleBackColor = False
        '
        'RbCmd2
        '
        resources.ApplyResources(Me.RbCmd2, "RbCmd2")
        Me.RbCmd2.BackColor = System.Drawing.SystemColors.Control
        Me.RbCmd2.Name = "RbCmd2"
        Me.RbCmd2.TabStop = True
        Me.RbCmd2.UseVisualStyleBackColor = False
        '
        'RbCmd3
        '
        resources.ApplyResources(Me.RbCmd3, "RbCmd3")
        Me.RbCmd3.BackColor = System.Drawing.SystemColors.Control
        Me.RbCmd3.Name = "RbCmd3"
        Me.RbCmd3.TabStop = True
        Me.RbCmd3.UseVisualStyleBackColor = False
        '
        'RbCmd5
        '
        resources.ApplyResources(Me.RbCmd5, "RbCmd5")
        Me.RbCmd5.BackColor = System.Drawing.SystemColors.Control
        Me.RbCmd5.Name = "RbCmd5"
        Me.RbCmd5.TabStop = True
        Me.RbCmd5.UseVisualStyleBackColor = False
        '
        'RbCmd4
        '
        resources.ApplyResources(Me.RbCmd4, "RbCmd4")
        Me.RbCmd4.BackColor = System.Drawing.SystemColors.Control
        Me.RbCmd4.Name = "RbCmd4"
        Me.RbCmd4.TabStop = True
        Me.RbCmd4.UseVisualStyleBackColor = False
        '
        'lblCmd0
        '
        resources.ApplyResources(Me.lblCmd0, "lblCmd0")
        Me.lblCmd0.Name = "lblCmd0"
        '
        'lblCmd1
        '
        resources.ApplyResources(Me.lblCmd1, "lblCmd1")
        Me.lblCmd1.Name = "lblCmd1"
        '
        'lblCmd2
        '
        resources.ApplyResources(Me.lblCmd2, "lblCmd2")
        Me.lblCmd2.Name = "lblCmd2"
        '
        'lblCmd5
        '
        resources.ApplyResources(Me.lblCmd5, "lblCmd5")
        Me.lblCmd5.Name = "lblCmd5"
        '
        'lblCmd4
        '
        resources.ApplyResources(Me.lblCmd4, "lblCmd4")
        Me.lblCmd4.Name = "lblCmd4"
        '
        'lblCmd3
        '
        resources.ApplyResources(Me.lblCmd3, "lblCmd3")
        Me.lblCmd3.Name = "lblCmd3"
        '
        'lblTxtCmd0
        '
        resources.ApplyResources(Me.lblTxtCmd0, "lblTxtCmd0")
        Me.lblTxtCmd0.Name = "lblTxtCmd0"
        '
        'lblTxtCmd1
        '
        resources.ApplyResources(Me.lblTxtCmd1, "lblTxtCmd1")
        Me.lblTxtCmd1.Name = "lblTxtCmd1"
        '
        'lblTxtCmd2
        '
        resources.ApplyResources(Me.lblTxtCmd2, "lblTxtCmd2")
        Me.lblTxtCmd2.Name = "lblTxtCmd2"
        '
        'lblTxtCmd5
        '
        resources.ApplyResources(Me.lblTxtCmd5, "lblTxtCmd5")
        Me.lblTxtCmd5.Name = "lblTxtCmd5"
        '
        'lblTxtCmd4
        '
        resources.ApplyResources(Me.lblTxtCmd4, "lblTxtCmd4")
        Me.lblTxtCmd4.Name = "lblTxtCmd4"
        '
        'lblTxtCmd3
        '
        resources.ApplyResources(Me.lblTxtCmd3, "lblTxtCmd3")
        Me.lblTxtCmd3.Name = "lblTxtCmd3"
        '
        'boxRadial
        '
        Me.boxRadial.Controls.Add(Me.btnRbCmd6)
        Me.boxRadial.Controls.Add(Me.cmbRbCmd6)
        Me.boxRadial.Controls.Add(Me.RbCmd6)
        Me.boxRadial.Controls.Add(Me.lblCmd5)
        Me.boxRadial.Controls.Add(Me.lblTxtCmd3)
        Me.boxRadial.Controls.Add(Me.RbCmd1)
        Me.boxRadial.Controls.Add(Me.lblTxtCmd4)
        Me.boxRadial.Controls.Add(Me.RbCmd0)
        Me.boxRadial.Controls.Add(Me.lblTxtCmd5)
        Me.boxRadial.Controls.Add(Me.RbCmd2)
        Me.boxRadial.Controls.Add(Me.lblTxtCmd2)
        Me.boxRadial.Controls.Add(Me.RbCmd4)
        Me.boxRadial.Controls.Add(Me.lblTxtCmd1)
        Me.boxRadial.Controls.Add(Me.RbCmd5)
        Me.boxRadial.Controls.Add(Me.lblTxtCmd0)
        Me.boxRadial.Controls.Add(Me.RbCmd3)
        Me.boxRadial.Controls.Add(Me.lblCmd3)
        Me.boxRadial.Controls.Add(Me.lblCmd0)
        Me.boxRadial.Controls.Add(Me.lblCmd4)
        Me.boxRadial.Controls.Add(Me.lblCmd1)
        Me.boxRadial.Controls.Add(Me.lblCmd2)
        resources.ApplyResources(Me.boxRadial, "boxRadial")
        Me.boxRadial.Name = "boxRadial"
        Me.boxRadial.TabStop = False
        '
        'btnRbCmd6
        '
        resources.ApplyResources(Me.btnRbCmd6, "btnRbCmd6")
        Me.btnRbCmd6.Name = "btnRbCmd6"
        Me.btnRbCmd6.UseVisualStyleBackColor = True
        '
        'cmbRbCmd6
        '
        Me.cmbRbCmd6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRbCmd6.DropDownWidth = 100
        Me.cmbRbCmd6.FormattingEnabled = True
        resources.ApplyResources(Me.cmbRbCmd6, "cmbRbCmd6")
        Me.cmbRbCmd6.Name = "cmbRbCmd6"
        '
        'RbCmd6
        '
        resources.ApplyResources(Me.RbCmd6, "RbCmd6")
        Me.RbCmd6.BackColor = System.Drawing.SystemColors.Control
        Me.RbCmd6.Name = "RbCmd6"
        Me.RbCmd6.TabStop = True
        Me.RbCmd6.UseVisualStyleBackColor = False
        '
        'cmbMapas
        '
        Me.cmbMapas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMapas.FormattingEnabled = True
        resources.ApplyResources(Me.cmbMapas, "cmbMapas")
        Me.cmbMapas.Name = "cmbMapas"
        '
        'boxHotkeys
        '
        Me.boxHotkeys.Controls.Add(Me.lstHotkeys)
        Me.boxHotkeys.Controls.Add(Me.btnHotkeyAnadir)
        resources.ApplyResources(Me.boxHotkeys, "boxHotkeys")
        Me.boxHotkeys.Name = "boxHotkeys"
        Me.boxHotkeys.TabStop = False
        '
        'lstHotkeys
        '
        resources.ApplyResources(Me.lstHotkeys, "lstHotkeys")
        Me.lstHotkeys.Name = "lstHotkeys"
        Me.lstHotkeys.UseCompatibleStateImageBehavior = False
        '
        'btnHotkeyAnadir
        '
        resources.ApplyResources(Me.btnHotkeyAnadir, "btnHotkeyAnadir")
        Me.btnHotkeyAnadir.Name = "btnHotkeyAnadir"
        Me.btnHotkeyAnadir.UseVisualStyleBackColor = True
        '
        'btnGuardarConfiguracion
        '
        resources.ApplyResources(Me.btnGuardarConfiguracion, "btnGuardarConfiguracion")
        Me.btnGuardarConfiguracion.Name = "btnGuardarConfiguracion"
        Me.btnGuardarConfiguracion.UseVisualStyleBackColor = True
        '
        'btnRecargarConfiguracion
        '
        resources.ApplyResources(Me.btnRecargarConfiguracion, "btnRecargarConfiguracion")
        Me.btnRecargarConfiguracion.Name = "btnRecargarConfiguracion"
        Me.btnRecargarConfiguracion.UseVisualStyleBackColor = True
        '
        'DialogoAbrir
        '
        Me.DialogoAbrir.RootFolder = System.Environment.SpecialFolder.MyComputer
        Me.DialogoAbrir.ShowNewFolderButton = False
        '
        'btnAbrirConfig
        '
        resources.ApplyResources(Me.btnAbrirConfig, "btnAbrirConfig")
        Me.btnAbrirConfig.Name = "btnAbrirConfig"
        Me.btnAbrirConfig.UseVisualStyleBackColor = True
        '
        'btnIdioma
        '
        resources.ApplyResources(Me.btnIdioma, "btnIdioma")
        Me.btnIdioma.Name = "btnIdioma"
        Me.btnIdioma.UseVisualStyleBackColor = True
        '
        'btnAcercade
        '
        resources.ApplyResources(Me.btnAcercade, "btnAcercade")
        Me.btnAcercade.Name = "btnAcercade"
        Me.btnAcercade.UseVisualStyleBackColor = True
        '
        'boxAcercade
        '
        Me.boxAcercade.Controls.Add(Me.txtActualizaciones)
        Me.boxAcercade.Controls.Add(Me.lblActualizaciones)
        Me.boxAcercade.Controls.Add(Me.lblFuncionaCon)
        Me.boxAcercade.Controls.Add(Me.lblAcercade3)
        Me.boxAcercade.Controls.Add(Me.lblDirecionPost)
        Me.boxAcercade.Controls.Add(Me.lblAcercade2)
        Me.boxAcercade.Controls.Add(Me.lblDireccionBTC)
        Me.boxAcercade.Controls.Add(Me.btnDonarPaypal)
        Me.boxAcercade.Controls.Add(Me.picPayPal)
        Me.boxAcercade.Controls.Add(Me.picLogoBitcoin)
        Me.boxAcercade.Controls.Add(Me.txtBitcoin)
        Me.boxAcercade.Controls.Add(Me.picQR)
        Me.boxAcercade.Controls.Add(Me.lblProgramadoPor)
        Me.boxAcercade.Controls.Add(Me.lblAcercade1)
        Me.boxAcercade.Controls.Add(Me.btnSalirAcercade)
        resources.ApplyResources(Me.boxAcercade, "boxAcercade")
        Me.boxAcercade.Name = "boxAcercade"
        Me.boxAcercade.TabStop = False
        '
        'txtActualizaciones
        '
        resources.ApplyResources(Me.txtActualizaciones, "txtActualizaciones")
        Me.txtActualizaciones.Name = "txtActualizaciones"
        Me.txtActualizaciones.ReadOnly = True
        '
        'lblActualizaciones
        '
        resources.ApplyResources(Me.lblActualizaciones, "lblActualizaciones")
        Me.lblActualizaciones.Name = "lblActualizaciones"
        '
        'lblFuncionaCon
        '
        resources.ApplyResources(Me.lblFuncionaCon, "lblFuncionaCon")
        Me.lblFuncionaCon.Name = "lblFuncionaCon"
        '
        'lblAcercade3
        '
        resources.ApplyResources(Me.lblAcercade3, "lblAcercade3")
        Me.lblAcercade3.Name = "lblAcercade3"
        '
        'lblDirecionPost
        '
        Me.lblDirecionPost.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.lblDirecionPost, "lblDirecionPost")
        Me.lblDirecionPost.ForeColor = System.Drawing.Color.Red
        Me.lblDirecionPost.Name = "lblDirecionPost"
        '
        'lblAcercade2
        '
        resources.ApplyResources(Me.lblAcercade2, "lblAcercade2")
        Me.lblAcercade2.Name = "lblAcercade2"
        '
        'lblDireccionBTC
        '
        Me.lblDireccionBTC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblDireccionBTC, "lblDireccionBTC")
        Me.lblDireccionBTC.Name = "lblDireccionBTC"
        '
        'btnDonarPaypal
        '
        resources.ApplyResources(Me.btnDonarPaypal, "btnDonarPaypal")
        Me.btnDonarPaypal.Name = "btnDonarPaypal"
        Me.btnDonarPaypal.UseVisualStyleBackColor = True
        '
        'picPayPal
        '
        resources.ApplyResources(Me.picPayPal, "picPayPal")
        Me.picPayPal.Name = "picPayPal"
        Me.picPayPal.TabStop = False
        '
        'picLogoBitcoin
        '
        Me.picLogoBitcoin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picLogoBitcoin.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picLogoBitcoin, "picLogoBitcoin")
        Me.picLogoBitcoin.Name = "picLogoBitcoin"
        Me.picLogoBitcoin.TabStop = False
        '
        'txtBitcoin
        '
        Me.txtBitcoin.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtBitcoin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBitcoin.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtBitcoin.HideSelection = False
        resources.ApplyResources(Me.txtBitcoin, "txtBitcoin")
        Me.txtBitcoin.Name = "txtBitcoin"
        Me.txtBitcoin.ReadOnly = True
        '
        'picQR
        '
        Me.picQR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picQR, "picQR")
        Me.picQR.Name = "picQR"
        Me.picQR.TabStop = False
        '
        'lblProgramadoPor
        '
        resources.ApplyResources(Me.lblProgramadoPor, "lblProgramadoPor")
        Me.lblProgramadoPor.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblProgramadoPor.Name = "lblProgramadoPor"
        '
        'lblAcercade1
        '
        resources.ApplyResources(Me.lblAcercade1, "lblAcercade1")
        Me.lblAcercade1.ForeColor = System.Drawing.Color.Navy
        Me.lblAcercade1.Name = "lblAcercade1"
        '
        'btnSalirAcercade
        '
        resources.ApplyResources(Me.btnSalirAcercade, "btnSalirAcercade")
        Me.btnSalirAcercade.Name = "btnSalirAcercade"
        Me.btnSalirAcercade.UseVisualStyleBackColor = True
        '
        'btnVaciarConfig
        '
        resources.ApplyResources(Me.btnVaciarConfig, "btnVaciarConfig")
        Me.btnVaciarConfig.Name = "btnVaciarConfig"
        Me.btnVaciarConfig.UseVisualStyleBackColor = True
        '
        'boxTipo
        '
        Me.boxTipo.Controls.Add(Me.RbTipo_Clase)
        Me.boxTipo.Controls.Add(Me.RbTipo_Especifico)
        Me.boxTipo.Controls.Add(Me.RbTipo_Mapa)
        Me.boxTipo.Controls.Add(Me.RbTipo_HotKeys)
        Me.boxTipo.Controls.Add(Me.RbTipo_General)
        resources.ApplyResources(Me.boxTipo, "boxTipo")
        Me.boxTipo.Name = "boxTipo"
        Me.boxTipo.TabStop = False
        '
        'RbTipo_Clase
        '
        resources.ApplyResources(Me.RbTipo_Clase, "RbTipo_Clase")
        Me.RbTipo_Clase.Name = "RbTipo_Clase"
        Me.RbTipo_Clase.UseVisualStyleBackColor = True
        '
        'RbTipo_Especifico
        '
        resources.ApplyResources(Me.RbTipo_Especifico, "RbTipo_Especifico")
        Me.RbTipo_Especifico.Name = "RbTipo_Especifico"
        Me.RbTipo_Especifico.UseVisualStyleBackColor = True
        '
        'RbTipo_Mapa
        '
        resources.ApplyResources(Me.RbTipo_Mapa, "RbTipo_Mapa")
        Me.RbTipo_Mapa.Name = "RbTipo_Mapa"
        Me.RbTipo_Mapa.UseVisualStyleBackColor = True
        '
        'RbTipo_HotKeys
        '
        resources.ApplyResources(Me.RbTipo_HotKeys, "RbTipo_HotKeys")
        Me.RbTipo_HotKeys.Name = "RbTipo_HotKeys"
        Me.RbTipo_HotKeys.UseVisualStyleBackColor = True
        '
        'RbTipo_General
        '
        Me.RbTipo_General.Checked = True
        resources.ApplyResources(Me.RbTipo_General, "RbTipo_General")
        Me.RbTipo_General.Name = "RbTipo_General"
        Me.RbTipo_General.TabStop = True
        Me.RbTipo_General.UseVisualStyleBackColor = True
        '
        'boxClase
        '
        Me.boxClase.Controls.Add(Me.RbClase_Medio)
        Me.boxClase.Controls.Add(Me.RbClase_Arty)
        Me.boxClase.Controls.Add(Me.RbClase_Ligero)
        Me.boxClase.Controls.Add(Me.RbClase_Pesado)
        Me.boxClase.Controls.Add(Me.RbClase_AT)
        resources.ApplyResources(Me.boxClase, "boxClase")
        Me.boxClase.Name = "boxClase"
        Me.boxClase.TabStop = False
        '
        'RbClase_Medio
        '
        resources.ApplyResources(Me.RbClase_Medio, "RbClase_Medio")
        Me.RbClase_Medio.Name = "RbClase_Medio"
        Me.RbClase_Medio.UseVisualStyleBackColor = True
        '
        'RbClase_Arty
        '
        resources.ApplyResources(Me.RbClase_Arty, "RbClase_Arty")
        Me.RbClase_Arty.Name = "RbClase_Arty"
        Me.RbClase_Arty.UseVisualStyleBackColor = True
        '
        'RbClase_Ligero
        '
        Me.RbClase_Ligero.Checked = True
        resources.ApplyResources(Me.RbClase_Ligero, "RbClase_Ligero")
        Me.RbClase_Ligero.Name = "RbClase_Ligero"
        Me.RbClase_Ligero.TabStop = True
        Me.RbClase_Ligero.UseVisualStyleBackColor = True
        '
        'RbClase_Pesado
        '
        resources.ApplyResources(Me.RbClase_Pesado, "RbClase_Pesado")
        Me.RbClase_Pesado.Name = "RbClase_Pesado"
        Me.RbClase_Pesado.UseVisualStyleBackColor = True
        '
        'RbClase_AT
        '
        resources.ApplyResources(Me.RbClase_AT, "RbClase_AT")
        Me.RbClase_AT.Name = "RbClase_AT"
        Me.RbClase_AT.UseVisualStyleBackColor = True
        '
        'boxCmds
        '
        Me.boxCmds.Controls.Add(Me.btnCmdMostrarAlias)
        Me.boxCmds.Controls.Add(Me.cmbCmdsAlias)
        Me.boxCmds.Controls.Add(Me.lblCmdsAlias)
        Me.boxCmds.Controls.Add(Me.RbCmds_Comunes)
        Me.boxCmds.Controls.Add(Me.RbCmds_Equipo)
        Me.boxCmds.Controls.Add(Me.RbCmds_Enemigo)
        resources.ApplyResources(Me.boxCmds, "boxCmds")
        Me.boxCmds.Name = "boxCmds"
        Me.boxCmds.TabStop = False
        '
        'btnCmdMostrarAlias
        '
        resources.ApplyResources(Me.btnCmdMostrarAlias, "btnCmdMostrarAlias")
        Me.btnCmdMostrarAlias.Name = "btnCmdMostrarAlias"
        Me.btnCmdMostrarAlias.UseVisualStyleBackColor = True
        '
        'cmbCmdsAlias
        '
        Me.cmbCmdsAlias.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCmdsAlias.FormattingEnabled = True
        resources.ApplyResources(Me.cmbCmdsAlias, "cmbCmdsAlias")
        Me.cmbCmdsAlias.Name = "cmbCmdsAlias"
        '
        'lblCmdsAlias
        '
        resources.ApplyResources(Me.lblCmdsAlias, "lblCmdsAlias")
        Me.lblCmdsAlias.Name = "lblCmdsAlias"
        '
        'RbCmds_Comunes
        '
        Me.RbCmds_Comunes.Checked = True
        resources.ApplyResources(Me.RbCmds_Comunes, "RbCmds_Comunes")
        Me.RbCmds_Comunes.Name = "RbCmds_Comunes"
        Me.RbCmds_Comunes.TabStop = True
        Me.RbCmds_Comunes.UseVisualStyleBackColor = True
        '
        'RbCmds_Equipo
        '
        resources.ApplyResources(Me.RbCmds_Equipo, "RbCmds_Equipo")
        Me.RbCmds_Equipo.Name = "RbCmds_Equipo"
        Me.RbCmds_Equipo.UseVisualStyleBackColor = True
        '
        'RbCmds_Enemigo
        '
        resources.ApplyResources(Me.RbCmds_Enemigo, "RbCmds_Enemigo")
        Me.RbCmds_Enemigo.Name = "RbCmds_Enemigo"
        Me.RbCmds_Enemigo.UseVisualStyleBackColor = True
        '
        'boxVacio1
        '
        resources.ApplyResources(Me.boxVacio1, "boxVacio1")
        Me.boxVacio1.Name = "boxVacio1"
        Me.boxVacio1.TabStop = False
        '
        'boxVacio2
        '
        resources.ApplyResources(Me.boxVacio2, "boxVacio2")
        Me.boxVacio2.Name = "boxVacio2"
        Me.boxVacio2.TabStop = False
        '
        'boxEspecifico
        '
        Me.boxEspecifico.Controls.Add(Me.lblNacion)
        Me.boxEspecifico.Controls.Add(Me.picNacion)
        Me.boxEspecifico.Controls.Add(Me.picContornoTanque)
        Me.boxEspecifico.Controls.Add(Me.btnEspecificoEditar)
        Me.boxEspecifico.Controls.Add(Me.btnEspecificoQuitar)
        Me.boxEspecifico.Controls.Add(Me.btnEspecificoAnadir)
        Me.boxEspecifico.Controls.Add(Me.cmbEspecificoTanques)
        Me.boxEspecifico.Controls.Add(Me.lblEspecificoTanques)
        resources.ApplyResources(Me.boxEspecifico, "boxEspecifico")
        Me.boxEspecifico.Name = "boxEspecifico"
        Me.boxEspecifico.TabStop = False
        '
        'lblNacion
        '
        resources.ApplyResources(Me.lblNacion, "lblNacion")
        Me.lblNacion.Name = "lblNacion"
        '
        'picNacion
        '
        resources.ApplyResources(Me.picNacion, "picNacion")
        Me.picNacion.Name = "picNacion"
        Me.picNacion.TabStop = False
        '
        'picContornoTanque
        '
        Me.picContornoTanque.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.picContornoTanque, "picContornoTanque")
        Me.picContornoTanque.Name = "picContornoTanque"
        Me.picContornoTanque.TabStop = False
        '
        'btnEspecificoEditar
        '
        resources.ApplyResources(Me.btnEspecificoEditar, "btnEspecificoEditar")
        Me.btnEspecificoEditar.Name = "btnEspecificoEditar"
        Me.btnEspecificoEditar.UseVisualStyleBackColor = True
        '
        'btnEspecificoQuitar
        '
        resources.ApplyResources(Me.btnEspecificoQuitar, "btnEspecificoQuitar")
        Me.btnEspecificoQuitar.Name = "btnEspecificoQuitar"
        Me.btnEspecificoQuitar.UseVisualStyleBackColor = True
        '
        'btnEspecificoAnadir
        '
        resources.ApplyResources(Me.btnEspecificoAnadir, "btnEspecificoAnadir")
        Me.btnEspecificoAnadir.Name = "btnEspecificoAnadir"
        Me.btnEspecificoAnadir.UseVisualStyleBackColor = True
        '
        'cmbEspecificoTanques
        '
        Me.cmbEspecificoTanques.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEspecificoTanques.DropDownWidth = 180
        Me.cmbEspecificoTanques.FormattingEnabled = True
        resources.ApplyResources(Me.cmbEspecificoTanques, "cmbEspecificoTanques")
        Me.cmbEspecificoTanques.Name = "cmbEspecificoTanques"
        '
        'lblEspecificoTanques
        '
        resources.ApplyResources(Me.lblEspecificoTanques, "lblEspecificoTanques")
        Me.lblEspecificoTanques.Name = "lblEspecificoTanques"
        '
        'boxMapas
        '
        Me.boxMapas.Controls.Add(Me.cmbMapasTeclaMenu)
        Me.boxMapas.Controls.Add(Me.lblMapasTeclaMenu)
        Me.boxMapas.Controls.Add(Me.lblMapasSelecionar)
        Me.boxMapas.Controls.Add(Me.cmbMapas)
        resources.ApplyResources(Me.boxMapas, "boxMapas")
        Me.boxMapas.Name = "boxMapas"
        Me.boxMapas.TabStop = False
        '
        'cmbMapasTeclaMenu
        '
        Me.cmbMapasTeclaMenu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMapasTeclaMenu.FormattingEnabled = True
        resources.ApplyResources(Me.cmbMapasTeclaMenu, "cmbMapasTeclaMenu")
        Me.cmbMapasTeclaMenu.Name = "cmbMapasTeclaMenu"
        '
        'lblMapasTeclaMenu
        '
        resources.ApplyResources(Me.lblMapasTeclaMenu, "lblMapasTeclaMenu")
        Me.lblMapasTeclaMenu.Name = "lblMapasTeclaMenu"
        '
        'lblMapasSelecionar
        '
        resources.ApplyResources(Me.lblMapasSelecionar, "lblMapasSelecionar")
        Me.lblMapasSelecionar.Name = "lblMapasSelecionar"
        '
        'DialogoAbrirArchivo
        '
        Me.DialogoAbrirArchivo.DefaultExt = "xml"
        Me.DialogoAbrirArchivo.FileName = "RadialMenu.xml"
        resources.ApplyResources(Me.DialogoAbrirArchivo, "DialogoAbrirArchivo")
        '
        'MainForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.boxTipo)
        Me.Controls.Add(Me.btnVaciarConfig)
        Me.Controls.Add(Me.btnAcercade)
        Me.Controls.Add(Me.btnIdioma)
        Me.Controls.Add(Me.btnAbrirConfig)
        Me.Controls.Add(Me.btnRecargarConfiguracion)
        Me.Controls.Add(Me.btnGuardarConfiguracion)
        Me.Controls.Add(Me.boxComando)
        Me.Controls.Add(Me.boxCmds)
        Me.Controls.Add(Me.boxVacio2)
        Me.Controls.Add(Me.boxEspecifico)
        Me.Controls.Add(Me.boxClase)
        Me.Controls.Add(Me.boxVacio1)
        Me.Controls.Add(Me.boxMapas)
        Me.Controls.Add(Me.boxRadial)
        Me.Controls.Add(Me.boxHotkeys)
        Me.Controls.Add(Me.boxAcercade)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        CType(Me.picIcono, System.ComponentModel.ISupportInitialize).EndInit()
        Me.boxComando.ResumeLayout(False)
        Me.boxComando.PerformLayout()
        CType(Me.picRaton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udRetardo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picIconoMinimapa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCoorNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCoorLetras, System.ComponentModel.ISupportInitialize).EndInit()
        Me.boxRadial.ResumeLayout(False)
        Me.boxHotkeys.ResumeLayout(False)
        Me.boxAcercade.ResumeLayout(False)
        Me.boxAcercade.PerformLayout()
        CType(Me.picPayPal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogoBitcoin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picQR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.boxTipo.ResumeLayout(False)
        Me.boxClase.ResumeLayout(False)
        Me.boxCmds.ResumeLayout(False)
        Me.boxCmds.PerformLayout()
        Me.boxEspecifico.ResumeLayout(False)
        Me.boxEspecifico.PerformLayout()
        CType(Me.picNacion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picContornoTanque, System.ComponentModel.ISupportInitialize).EndInit()
        Me.boxMapas.ResumeLayout(False)
        Me.boxMapas.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
