''' <summary>
''' String names and coded values for writing or reading CORPME-eDoc XML. kNodo constants hold
''' element names, kAtributo constants hold attribute names, and kValor and kTipo constants hold
''' fixed field values, all as strings. Several texts recur under different constants, among them
''' Datos_Contacto, Domicilio, Numero_Documento, Tipo, Nombre, Numero, Libro and Id_Tramite, so only
''' position in the tree tells such elements apart. Three constants start with a capital K; VB names
''' ignore case, so they are used like the rest.
''' </summary>
Module meDoc
    ''' <summary>
    ''' The standard encoding name as text, so it can be passed to Encoding.GetEncoding or written
    ''' into an XML declaration.
    ''' </summary>
    Public Const kNombreCodificacioneDoc As String = "UTF-8"

    ''' <summary>
    ''' Root element name; a hyphen is allowed in XML names.
    ''' </summary>
    Public Const kNodoCORPMEeDoc As String = "CORPME-eDoc"
    Public Const kAtributoVersionCORPMEeDoc As String = "Version"
    Public Const kAtributoTipo_Entidad As String = "Tipo_Entidad"
    Public Const kAtributoCodigo_Entidad As String = "Codigo_Entidad"
    Public Const kAtributoId_Tramite As String = "Id_Tramite"
    Public Const kAtributoTipo_Mensaje As String = "Tipo_Mensaje"
    Public Const kAtributoTipo_Registro As String = "Tipo_Registro"
    Public Const kAtributoCodigo_Registro As String = "Codigo_Registro"
    ''' <summary>
    ''' Carries the xsi prefix, which resolves only when the xmlns:xsi declaration below binds that
    ''' prefix to the XML Schema instance namespace.
    ''' </summary>
    Public Const kAtributoxsinoNamespaceSchemaLocation As String = "xsi:noNamespaceSchemaLocation"
    Public Const kAtributoxmlnsxsi As String = "xmlns:xsi"
    ''' <summary>
    ''' Same text as kAtributoId_Tramite; one names an element, the other an attribute.
    ''' </summary>
    Public Const kNodoId_Tramite As String = "Id_Tramite"
    Public Const kNodoDatos_PRIVADO As String = "Datos_PRIVADO"
    Public Const kNodoEnvio_Tramite As String = "Envio_Tramite"
    Public Const kNodoIdentificacion_Presentante As String = "Identificacion_Presentante"
    Public Const kNodoIdentificacion_PresentantePresentante As String = "Presentante"
  

    Public Const kNodoDatos_Facturacion As String = "Datos_Facturacion"
    Public Const kNodoDatos_FacturacionIRPF As String = "IRPF"
    Public Const kNodoDatos_FacturacionIRPFAplicar_IRPF As String = "Aplicar_IRPF"
    Public Const kNodoDatos_FacturacionIRPFPorcentaje_IRPF As String = "Porcentaje_IRPF"

    Public Const kNodoDestinatario As String = "Destinatario"
    Public Const kNodoTipo_Personalidad As String = "Tipo_Personalidad"
    Public Const kNodoNombre As String = "Nombre"
    Public Const kNodoApellidos As String = "Apellidos"

    Public Const kNodoIdentificador_Administrativo As String = "Identificador_Administrativo"
    Public Const kNodoIdentificador_AdministrativoNumero_Documento As String = "Numero_Documento"
    Public Const kNodoIdentificador_AdministrativoTipo As String = "Tipo"

    ''' <summary>
    ''' Person-type codes are strings, so they go into the XML verbatim; the two values are 1 and 3,
    ''' and no constant uses 2.
    ''' </summary>
    Public Const kTipo_PersonalidadFisica As String = "1"
    Public Const kTipo_PersonalidadJuridica As String = "3"


    ''' <summary>
    ''' Identifier-type codes 1 to 4, also kept as strings.
    ''' </summary>
    Public Const kTipoIdentificador_AdministrativoDNI As String = "1"
    Public Const kTipoIdentificador_AdministrativoCIF As String = "2"
    Public Const kTipoIdentificador_AdministrativoNIF As String = "3"
    Public Const kTipoIdentificador_AdministrativoPasaporte As String = "4"


    Public Const kNodoForma_Pago_Factura As String = "Forma_Pago_Factura"

    Public Const kAtributoTipo_Forma_Pago As String = "Tipo_Forma_Pago"

    Public Const kNodoUsuario_Abonado_Corpme As String = "Usuario_Abonado_Corpme"

    Public Const kNodoIdentificacion_Documento As String = "Identificacion_Documento"
    ''' <summary>
    ''' Names in this block list the parent elements in order, while each value is only the
    ''' innermost element name; e.g. the constant ending in NumEntradaMercantilLibro holds just
    ''' Libro.
    ''' </summary>
    Public Const kNodoIdentificacion_DocumentoEntrada As String = "Entrada"
    Public Const kNodoIdentificacion_DocumentoEntradaTipo As String = "Tipo"
    Public Const kNodoIdentificacion_DocumentoEntradaNumEntradaMercantil As String = "NumEntradaMercantil"
    Public Const kNodoIdentificacion_DocumentoEntradaNumEntradaMercantilLibro As String = "Libro"
    Public Const kNodoIdentificacion_DocumentoEntradaNumEntradaMercantilAnyo As String = "Anyo"
    Public Const kNodoIdentificacion_DocumentoEntradaNumEntradaMercantilNumero As String = "Numero"
    Public Const kNodoIdentificacion_DocumentoFechaDocumento As String = "Fecha_Documento"
    ''' <summary>
    ''' Same text as kNodoIdentificador_AdministrativoNumero_Documento; the parent element decides
    ''' which one is meant.
    ''' </summary>
    Public Const kNodoIdentificacion_DocumentoNumeroDocumento As String = "Numero_Documento"
    Public Const kNodoIdentificacion_DocumentoTipoOperacion As String = "Tipo_Operacion"
    Public Const kNodoIdentificacion_DocumentoTipoOperacionMercantil As String = "Mercantil"
    Public Const kNodoIdentificacion_DocumentoTipoOperacionMercantilOperacion As String = "Operacion"
    Public Const kNodoIdentificacion_DocumentoTipoOperacionMercantilDatos_Operacion As String = "Datos_Operacion"


    Public Const kNodoLegalizacion_Libros As String = "Legalizacion_Libros"
    Public Const kNodoLegalizacion_LibrosLibros As String = "Libros"
    Public Const kAtributoLegalizacion_LibrosLibrosNumero_Libros As String = "Numero_Libros"
    ''' <summary>
    ''' Same text as the Libro constant under NumEntradaMercantil.
    ''' </summary>
    Public Const kNodoLegalizacion_LibrosLibrosLibro As String = "Libro"
    Public Const kNodoLegalizacion_LibrosLibrosLibroNombre As String = "Nombre"
    Public Const kNodoLegalizacion_LibrosLibrosLibroNombre_Fichero As String = "Nombre_Fichero"
    Public Const kNodoLegalizacion_LibrosLibrosLibroNumero As String = "Numero"
    Public Const kNodoLegalizacion_LibrosLibrosLibroFecha_Apertura As String = "Fecha_Apertura"
    Public Const kNodoLegalizacion_LibrosLibrosLibroFecha_Cierre As String = "Fecha_Cierre"
    Public Const kNodoLegalizacion_LibrosLibrosLibroFecha_Cierre_Anterior As String = "Fecha_Cierre_Anterior"


    Public Const kNodoLegalizacion_LibrosDepositante As String = "Depositante"
    Public Const kNodoLegalizacion_LibrosDepositanteIdentificacion_Depositante As String = "Identificacion_Depositante"
    Public Const kNodoLegalizacion_LibrosDepositanteDatos_Contacto As String = "Datos_Contacto"

    ''' <summary>
    ''' Repeats the value of kNodoLegalizacion_LibrosDepositanteDatos_Contacto; either constant
    ''' yields the same element name.
    ''' </summary>
    Public Const kNodoDatos_Contacto As String = "Datos_Contacto"
    Public Const kNodoDatos_ContactoDomicilio As String = "Domicilio"
    Public Const kNodoDatos_ContactoCorreo_Electronico As String = "Correo_Electronico"
    Public Const kNodoDatos_ContactoTelefono As String = "Telefono"
    Public Const kNodoDatos_ContactoFax As String = "Fax"
    ''' <summary>
    ''' Same text as kNodoDatos_ContactoDomicilio.
    ''' </summary>
    Public Const kNodoDomicilio As String = "Domicilio"
    Public Const kNodoDomicilioCod_Provincia As String = "Cod_Provincia"
    Public Const kNodoDomicilioCodigo_Postal As String = "Codigo_Postal"
    Public Const kNodoDomicilioDes_Municipio As String = "Des_Municipio"
    Public Const kNodoDomicilioCod_Tipo_Via As String = "Cod_Tipo_Via"
    Public Const kNodoDomicilioNombre_Via As String = "Nombre_Via"
    Public Const kNodoDomicilioPais As String = "Pais"

    ''' <summary>
    ''' Entry-type codes 1 to 3, kept as strings.
    ''' </summary>
    Public Const kValorIdentificacion_DocumentoEntradaTipoENTRADA_NUEVA As String = "1"
    Public Const kValorIdentificacion_DocumentoEntradaTipoSUBSANACION As String = "2"
    Public Const kValorIdentificacion_DocumentoEntradaLIBROMERCANTIL As String = "3"

    ''' <summary>
    ''' Operation code kept as the string 112, so it is written without any number formatting.
    ''' </summary>
    Public Const kValorIdentificacion_DocumentoTipoOperacionMercantilOperacionLEGALIZACION As String = "112"

    ''' <summary>
    ''' A word rather than a code, unlike the numeric values above.
    ''' </summary>
    Public Const kValorDomicilioCod_Tipo_ViaCALLE As String = "Calle"


    ''' <summary>
    ''' Two-letter ISO 3166-1 country code; the Ñ in the constant name is a valid letter in a VB
    ''' identifier.
    ''' </summary>
    Public Const kValorDomicilioPaisESPAÑA As String = "ES"


    Public Const kNodoObjetos As String = "Objetos"
    Public Const kNodoSociedades As String = "Sociedades"
    Public Const kAtributoNumero_Sociedades As String = "Numero_Sociedades"
    Public Const kNodoSociedad As String = "Sociedad"
    ''' <summary>
    ''' Capital K; because VB ignores case in names, kNodoSociedadDenominacion_Social refers to this
    ''' same constant.
    ''' </summary>
    Public Const KNodoSociedadDenominacion_Social As String = "Denominacion_Social"
    Public Const KNodoSociedadCIF As String = "CIF"
    Public Const kNodoSociedadSeccion As String = "Seccion"
    Public Const kNodoSociedadHoja As String = "Hoja"
    Public Const kNodoSociedadHoja_Bis As String = "Hoja_Bis"
    Public Const kNodoSociedadIUS As String = "IUS"

    Public Const kNodoDocumentos As String = "Documentos"
    Public Const kAtributoNumero_Documentos As String = "Numero_Documentos"
    Public Const kNodoDocumento As String = "Documento"
    Public Const kNodoFirma_Electronica As String = "Firma_Electronica"

    Public Const kNodoFicheros As String = "Ficheros"
    Public Const kAtributoNumero_Ficheros As String = "Numero_Ficheros"
    Public Const kNodoFichero As String = "Fichero"
    Public Const kNodoTipo_Formato As String = "Tipo_Formato"
    Public Const kNodoNombreFichero As String = "Nombre_Fichero"
    Public Const kNodoOcupacion_Bytes As String = "Ocupacion_Bytes"


    Public Const kNodoBase64 As String = "Base64"
    Public Const kNodoContenido As String = "Contenido"
    Public Const kNodoFirma As String = "Firma"
    Public Const kNodoTimeStamp As String = "TimeStamp"
    Public Const kNodoFirma_Datos_Mensaje As String = "Firma_Datos_Mensaje"

    ''' <summary>
    ''' Single-letter flag values S and N; KValorNo, with its capital K, is the same identifier as
    ''' kValorNo.
    ''' </summary>
    Public Const kValorSi As String = "S"
    Public Const KValorNo As String = "N"
End Module
