<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMDIPrincipal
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMDIPrincipal))
        Me.MenuPrincipal = New System.Windows.Forms.MenuStrip()
        Me.FormularioMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubItemNuevo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubItemAbrir = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubItemImportar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubItemCerrar = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubItemGuardar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubItemComprobarReglas = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubItemImprimir = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubItemGenerarZip = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubItemEnviar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubItemRecepcion = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubItemSalir = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EdicionMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.EspecificarLibrosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatosLegalizacionStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerHuellasDeLosLibrosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfiguracionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EncriptacionMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.EncriptarTodosLosLibrosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EncriptarOtrosFicherosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConsultarVectorDeInicializacionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AyudaMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.AyudaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AcercaDeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.NuevoToolStrip = New System.Windows.Forms.ToolStripButton()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ImportarToolStrip = New System.Windows.Forms.ToolStripButton()
        Me.GuardarToolStrip = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.EspecificarLibrosToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ComprobarReglasToolStrip = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonImprimir = New System.Windows.Forms.ToolStripButton()
        Me.GenerarZipToolStrip = New System.Windows.Forms.ToolStripButton()
        Me.EnviarToolStrip = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.MenuPrincipal.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuPrincipal
        '
        Me.MenuPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FormularioMenu, Me.VerMenu, Me.EdicionMenu, Me.EncriptacionMenu, Me.AyudaMenu})
        Me.MenuPrincipal.Location = New System.Drawing.Point(0, 0)
        Me.MenuPrincipal.Name = "MenuPrincipal"
        Me.MenuPrincipal.Size = New System.Drawing.Size(707, 24)
        Me.MenuPrincipal.TabIndex = 5
        Me.MenuPrincipal.Text = "MenuStrip"
        '
        'FormularioMenu
        '
        Me.FormularioMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubItemNuevo, Me.SubItemAbrir, Me.SubItemImportar, Me.ToolStripSeparator3, Me.SubItemCerrar, Me.SubItemGuardar, Me.ToolStripSeparator4, Me.SubItemComprobarReglas, Me.ToolStripSeparator5, Me.SubItemImprimir, Me.SubItemGenerarZip, Me.SubItemEnviar, Me.ToolStripSeparator7, Me.SubItemRecepcion, Me.ToolStripSeparator6, Me.SubItemSalir})
        Me.FormularioMenu.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.FormularioMenu.Name = "FormularioMenu"
        Me.FormularioMenu.Size = New System.Drawing.Size(77, 20)
        Me.FormularioMenu.Text = "Formulario"
        '
        'SubItemNuevo
        '
        Me.SubItemNuevo.Image = CType(resources.GetObject("SubItemNuevo.Image"), System.Drawing.Image)
        Me.SubItemNuevo.ImageTransparentColor = System.Drawing.Color.Black
        Me.SubItemNuevo.Name = "SubItemNuevo"
        Me.SubItemNuevo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.SubItemNuevo.Size = New System.Drawing.Size(169, 22)
        Me.SubItemNuevo.Text = "&New"
        '
        'SubItemAbrir
        '
        Me.SubItemAbrir.Image = CType(resources.GetObject("SubItemAbrir.Image"), System.Drawing.Image)
        Me.SubItemAbrir.ImageTransparentColor = System.Drawing.Color.Black
        Me.SubItemAbrir.Name = "SubItemAbrir"
        Me.SubItemAbrir.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.SubItemAbrir.Size = New System.Drawing.Size(169, 22)
        Me.SubItemAbrir.Text = "&Open"
        '
        'SubItemImportar
        '
        Me.SubItemImportar.Image = My.Resources.Resources.Importar
        Me.SubItemImportar.Name = "SubItemImportar"
        Me.SubItemImportar.Size = New System.Drawing.Size(169, 22)
        Me.SubItemImportar.Text = "Importar"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(166, 6)
        '
        'SubItemCerrar
        '
        Me.SubItemCerrar.Enabled = False
        Me.SubItemCerrar.Name = "SubItemCerrar"
        Me.SubItemCerrar.Size = New System.Drawing.Size(169, 22)
        Me.SubItemCerrar.Text = "Cerrar"
        '
        'SubItemGuardar
        '
        Me.SubItemGuardar.Enabled = False
        Me.SubItemGuardar.Image = CType(resources.GetObject("SubItemGuardar.Image"), System.Drawing.Image)
        Me.SubItemGuardar.ImageTransparentColor = System.Drawing.Color.Black
        Me.SubItemGuardar.Name = "SubItemGuardar"
        Me.SubItemGuardar.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.SubItemGuardar.Size = New System.Drawing.Size(169, 22)
        Me.SubItemGuardar.Text = "&Save"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(166, 6)
        '
        'SubItemComprobarReglas
        '
        Me.SubItemComprobarReglas.Enabled = False
        Me.SubItemComprobarReglas.Image = My.Resources.Resources.ComprobarReglas
        Me.SubItemComprobarReglas.Name = "SubItemComprobarReglas"
        Me.SubItemComprobarReglas.Size = New System.Drawing.Size(169, 22)
        Me.SubItemComprobarReglas.Text = "Comprobar reglas"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(166, 6)
        '
        'SubItemImprimir
        '
        Me.SubItemImprimir.Enabled = False
        Me.SubItemImprimir.Image = My.Resources.Resources.IconoInstancia
        Me.SubItemImprimir.ImageTransparentColor = System.Drawing.Color.Black
        Me.SubItemImprimir.Name = "SubItemImprimir"
        Me.SubItemImprimir.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.SubItemImprimir.Size = New System.Drawing.Size(169, 22)
        Me.SubItemImprimir.Text = "Imprimir"
        '
        'SubItemGenerarZip
        '
        Me.SubItemGenerarZip.Enabled = False
        Me.SubItemGenerarZip.Image = My.Resources.Resources.GenerarZip
        Me.SubItemGenerarZip.Name = "SubItemGenerarZip"
        Me.SubItemGenerarZip.Size = New System.Drawing.Size(169, 22)
        Me.SubItemGenerarZip.Text = "Generar ZIP"
        '
        'SubItemEnviar
        '
        Me.SubItemEnviar.Enabled = False
        Me.SubItemEnviar.Image = My.Resources.Resources.enviarWeb
        Me.SubItemEnviar.Name = "SubItemEnviar"
        Me.SubItemEnviar.Size = New System.Drawing.Size(169, 22)
        Me.SubItemEnviar.Text = "Enviar"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(166, 6)
        '
        'SubItemRecepcion
        '
        Me.SubItemRecepcion.Name = "SubItemRecepcion"
        Me.SubItemRecepcion.Size = New System.Drawing.Size(169, 22)
        Me.SubItemRecepcion.Text = "Recepción"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(166, 6)
        '
        'SubItemSalir
        '
        Me.SubItemSalir.Name = "SubItemSalir"
        Me.SubItemSalir.Size = New System.Drawing.Size(169, 22)
        Me.SubItemSalir.Text = "E&xit"
        '
        'VerMenu
        '
        Me.VerMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolBarToolStripMenuItem, Me.StatusBarToolStripMenuItem})
        Me.VerMenu.Name = "VerMenu"
        Me.VerMenu.Size = New System.Drawing.Size(36, 20)
        Me.VerMenu.Text = "Ver"
        '
        'ToolBarToolStripMenuItem
        '
        Me.ToolBarToolStripMenuItem.Checked = True
        Me.ToolBarToolStripMenuItem.CheckOnClick = True
        Me.ToolBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolBarToolStripMenuItem.Name = "ToolBarToolStripMenuItem"
        Me.ToolBarToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.ToolBarToolStripMenuItem.Text = "Barra de herramientas"
        '
        'StatusBarToolStripMenuItem
        '
        Me.StatusBarToolStripMenuItem.Checked = True
        Me.StatusBarToolStripMenuItem.CheckOnClick = True
        Me.StatusBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.StatusBarToolStripMenuItem.Name = "StatusBarToolStripMenuItem"
        Me.StatusBarToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.StatusBarToolStripMenuItem.Text = "Barra de estado"
        '
        'EdicionMenu
        '
        Me.EdicionMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EspecificarLibrosToolStripMenuItem, Me.DatosLegalizacionStripMenuItem, Me.VerHuellasDeLosLibrosToolStripMenuItem, Me.ConfiguracionToolStripMenuItem})
        Me.EdicionMenu.Name = "EdicionMenu"
        Me.EdicionMenu.Size = New System.Drawing.Size(58, 20)
        Me.EdicionMenu.Text = "Edición"
        '
        'EspecificarLibrosToolStripMenuItem
        '
        Me.EspecificarLibrosToolStripMenuItem.Enabled = False
        Me.EspecificarLibrosToolStripMenuItem.Image = My.Resources.Resources.EspecificarDatosLibros
        Me.EspecificarLibrosToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.EspecificarLibrosToolStripMenuItem.Name = "EspecificarLibrosToolStripMenuItem"
        Me.EspecificarLibrosToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.EspecificarLibrosToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.EspecificarLibrosToolStripMenuItem.Text = "Datos de los libros"
        '
        'DatosLegalizacionStripMenuItem
        '
        Me.DatosLegalizacionStripMenuItem.Enabled = False
        Me.DatosLegalizacionStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.DatosLegalizacionStripMenuItem.Name = "DatosLegalizacionStripMenuItem"
        Me.DatosLegalizacionStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.DatosLegalizacionStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.DatosLegalizacionStripMenuItem.Text = "Datos de la legalización"
        '
        'VerHuellasDeLosLibrosToolStripMenuItem
        '
        Me.VerHuellasDeLosLibrosToolStripMenuItem.Enabled = False
        Me.VerHuellasDeLosLibrosToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.VerHuellasDeLosLibrosToolStripMenuItem.Name = "VerHuellasDeLosLibrosToolStripMenuItem"
        Me.VerHuellasDeLosLibrosToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.VerHuellasDeLosLibrosToolStripMenuItem.Text = "Ver huellas de los libros"
        '
        'ConfiguracionToolStripMenuItem
        '
        Me.ConfiguracionToolStripMenuItem.Name = "ConfiguracionToolStripMenuItem"
        Me.ConfiguracionToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.ConfiguracionToolStripMenuItem.Text = "Configuración"
        '
        'EncriptacionMenu
        '
        Me.EncriptacionMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EncriptarTodosLosLibrosToolStripMenuItem, Me.EncriptarOtrosFicherosToolStripMenuItem, Me.ConsultarVectorDeInicializacionToolStripMenuItem})
        Me.EncriptacionMenu.Name = "EncriptacionMenu"
        Me.EncriptacionMenu.Size = New System.Drawing.Size(71, 20)
        Me.EncriptacionMenu.Text = "Encriptaci"
        '
        'EncriptarTodosLosLibrosToolStripMenuItem
        '
        Me.EncriptarTodosLosLibrosToolStripMenuItem.Enabled = False
        Me.EncriptarTodosLosLibrosToolStripMenuItem.Name = "EncriptarTodosLosLibrosToolStripMenuItem"
        Me.EncriptarTodosLosLibrosToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.EncriptarTodosLosLibrosToolStripMenuItem.Text = "Todos los libros de la legalizaci"
        Me.EncriptarTodosLosLibrosToolStripMenuItem.Visible = False
        '
        'EncriptarOtrosFicherosToolStripMenuItem
        '
        Me.EncriptarOtrosFicherosToolStripMenuItem.Name = "EncriptarOtrosFicherosToolStripMenuItem"
        Me.EncriptarOtrosFicherosToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.EncriptarOtrosFicherosToolStripMenuItem.Text = "Otros ficher"
        '
        'ConsultarVectorDeInicializacionToolStripMenuItem
        '
        Me.ConsultarVectorDeInicializacionToolStripMenuItem.Name = "ConsultarVectorDeInicializacionToolStripMenuItem"
        Me.ConsultarVectorDeInicializacionToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.ConsultarVectorDeInicializacionToolStripMenuItem.Text = "Consultar vector de inicializaci"
        Me.ConsultarVectorDeInicializacionToolStripMenuItem.Visible = False
        '
        'AyudaMenu
        '
        Me.AyudaMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AyudaToolStripMenuItem, Me.AcercaDeToolStripMenuItem})
        Me.AyudaMenu.Name = "AyudaMenu"
        Me.AyudaMenu.Size = New System.Drawing.Size(53, 20)
        Me.AyudaMenu.Text = "Ayuda"
        '
        'AyudaToolStripMenuItem
        '
        Me.AyudaToolStripMenuItem.Name = "AyudaToolStripMenuItem"
        Me.AyudaToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.AyudaToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.AyudaToolStripMenuItem.Text = "Ayuda"
        Me.AyudaToolStripMenuItem.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AcercaDeToolStripMenuItem
        '
        Me.AcercaDeToolStripMenuItem.Name = "AcercaDeToolStripMenuItem"
        Me.AcercaDeToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.AcercaDeToolStripMenuItem.Text = "Acerca de"
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NuevoToolStrip, Me.OpenToolStripButton, Me.ImportarToolStrip, Me.GuardarToolStrip, Me.ToolStripSeparator1, Me.EspecificarLibrosToolStripButton, Me.ComprobarReglasToolStrip, Me.ToolStripSeparator2, Me.ToolStripButtonImprimir, Me.GenerarZipToolStrip, Me.EnviarToolStrip})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(707, 25)
        Me.ToolStrip.TabIndex = 6
        Me.ToolStrip.Text = "ToolStrip"
        '
        'NuevoToolStrip
        '
        Me.NuevoToolStrip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NuevoToolStrip.Image = CType(resources.GetObject("NuevoToolStrip.Image"), System.Drawing.Image)
        Me.NuevoToolStrip.ImageTransparentColor = System.Drawing.Color.Black
        Me.NuevoToolStrip.Name = "NuevoToolStrip"
        Me.NuevoToolStrip.Size = New System.Drawing.Size(23, 22)
        Me.NuevoToolStrip.Text = "New"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenToolStripButton.Text = "Open"
        '
        'ImportarToolStrip
        '
        Me.ImportarToolStrip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ImportarToolStrip.Image = My.Resources.Resources.Importar
        Me.ImportarToolStrip.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ImportarToolStrip.Name = "ImportarToolStrip"
        Me.ImportarToolStrip.Size = New System.Drawing.Size(23, 22)
        Me.ImportarToolStrip.Text = "Importar"
        '
        'GuardarToolStrip
        '
        Me.GuardarToolStrip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.GuardarToolStrip.Enabled = False
        Me.GuardarToolStrip.Image = CType(resources.GetObject("GuardarToolStrip.Image"), System.Drawing.Image)
        Me.GuardarToolStrip.ImageTransparentColor = System.Drawing.Color.Black
        Me.GuardarToolStrip.Name = "GuardarToolStrip"
        Me.GuardarToolStrip.Size = New System.Drawing.Size(23, 22)
        Me.GuardarToolStrip.Text = "Save"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'EspecificarLibrosToolStripButton
        '
        Me.EspecificarLibrosToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.EspecificarLibrosToolStripButton.Enabled = False
        Me.EspecificarLibrosToolStripButton.Image = My.Resources.Resources.EspecificarDatosLibros
        Me.EspecificarLibrosToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EspecificarLibrosToolStripButton.Name = "EspecificarLibrosToolStripButton"
        Me.EspecificarLibrosToolStripButton.Size = New System.Drawing.Size(23, 22)
        '
        'ComprobarReglasToolStrip
        '
        Me.ComprobarReglasToolStrip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ComprobarReglasToolStrip.Enabled = False
        Me.ComprobarReglasToolStrip.Image = My.Resources.Resources.ComprobarReglas
        Me.ComprobarReglasToolStrip.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ComprobarReglasToolStrip.Name = "ComprobarReglasToolStrip"
        Me.ComprobarReglasToolStrip.Size = New System.Drawing.Size(23, 22)
        Me.ComprobarReglasToolStrip.Text = "Comprobar Reglas"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonImprimir
        '
        Me.ToolStripButtonImprimir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonImprimir.Enabled = False
        Me.ToolStripButtonImprimir.Image = My.Resources.Resources.IconoInstancia
        Me.ToolStripButtonImprimir.ImageTransparentColor = System.Drawing.Color.Black
        Me.ToolStripButtonImprimir.Name = "ToolStripButtonImprimir"
        Me.ToolStripButtonImprimir.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonImprimir.Text = "Print Preview"
        '
        'GenerarZipToolStrip
        '
        Me.GenerarZipToolStrip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.GenerarZipToolStrip.Enabled = False
        Me.GenerarZipToolStrip.Image = My.Resources.Resources.GenerarZip
        Me.GenerarZipToolStrip.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.GenerarZipToolStrip.Name = "GenerarZipToolStrip"
        Me.GenerarZipToolStrip.Size = New System.Drawing.Size(23, 22)
        Me.GenerarZipToolStrip.Text = "ToolStripButton1"
        '
        'EnviarToolStrip
        '
        Me.EnviarToolStrip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.EnviarToolStrip.Enabled = False
        Me.EnviarToolStrip.Image = My.Resources.Resources.enviarWeb
        Me.EnviarToolStrip.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EnviarToolStrip.Name = "EnviarToolStrip"
        Me.EnviarToolStrip.Size = New System.Drawing.Size(23, 22)
        Me.EnviarToolStrip.Text = "ToolStripButton1"
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel, Me.ToolStripProgressBar1})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 462)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(707, 22)
        Me.StatusStrip.TabIndex = 7
        Me.StatusStrip.Text = "StatusStrip"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(0, 17)
        Me.ToolStripStatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.AutoSize = False
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(300, 16)
        Me.ToolStripProgressBar1.Visible = False
        '
        'frmMDIPrincipal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(707, 484)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuPrincipal)
        Me.Controls.Add(Me.StatusStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuPrincipal
        Me.Name = "frmMDIPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "frmMDIPrincipal"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuPrincipal.ResumeLayout(False)
        Me.MenuPrincipal.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AyudaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AyudaMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonImprimir As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents NuevoToolStrip As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents GuardarToolStrip As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubItemImprimir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubItemSalir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubItemNuevo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormularioMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubItemAbrir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubItemGuardar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPrincipal As System.Windows.Forms.MenuStrip
    Friend WithEvents EdicionMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EspecificarLibrosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatosLegalizacionStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubItemCerrar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EspecificarLibrosToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImportarToolStrip As System.Windows.Forms.ToolStripButton
    Friend WithEvents ComprobarReglasToolStrip As System.Windows.Forms.ToolStripButton
    Friend WithEvents SubItemImportar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubItemComprobarReglas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubItemEnviar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnviarToolStrip As System.Windows.Forms.ToolStripButton
    Friend WithEvents ConfiguracionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubItemRecepcion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AcercaDeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubItemGenerarZip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GenerarZipToolStrip As System.Windows.Forms.ToolStripButton
    Friend WithEvents VerHuellasDeLosLibrosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents EncriptacionMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EncriptarTodosLosLibrosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EncriptarOtrosFicherosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConsultarVectorDeInicializacionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
