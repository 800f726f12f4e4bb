Option Strict On
Option Explicit On


Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '<summary>
        '  Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("UniEMensIndiv.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Esegue l'override della proprietà CurrentUICulture del thread corrente per tutte le
        '  ricerche di risorse eseguite utilizzando questa classe di risorse fortemente tipizzata.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property _ClientCertificate_() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("_ClientCertificate_", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property ClientCertificate() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ClientCertificate", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property ClientCertificate_2015() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ClientCertificate_2015", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property ClientCertificate_Dralavex() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ClientCertificate_Dralavex", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property ClientCertificate_OLD() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ClientCertificate_OLD", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property ClientCertificate_test() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ClientCertificate_test", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property ClientCertificate_test_2015() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ClientCertificate_test_2015", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property ClientCertificate_test_OLD() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ClientCertificate_test_OLD", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property fondo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fondo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property fondoEMens() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fondoEMens", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ko() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ko", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Cerca una stringa localizzata simile a Denuncia Contributiva E.Mens Individuale.
        '</summary>
        Friend ReadOnly Property Label_EMens() As String
            Get
                Return ResourceManager.GetString("Label_EMens", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Cerca una stringa localizzata simile a ProvaDenuncia Contributiva Individuale E.Mens.
        '</summary>
        Friend ReadOnly Property Label_ProvaEMens() As String
            Get
                Return ResourceManager.GetString("Label_ProvaEMens", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Cerca una stringa localizzata simile a Prova UniEMens Individuale.
        '</summary>
        Friend ReadOnly Property Label_ProvaUniEMens() As String
            Get
                Return ResourceManager.GetString("Label_ProvaUniEMens", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Cerca una stringa localizzata simile a UniEMens Individuale.
        '</summary>
        Friend ReadOnly Property Label_UniEMens() As String
            Get
                Return ResourceManager.GetString("Label_UniEMens", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ok() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ok", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Testata_UniEMens_20160201() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Testata_UniEMens_20160201", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Testata1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Testata1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Testata1_Base() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Testata1_Base", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Testata1_Base___NoBanner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Testata1_Base___NoBanner", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Testata1_DimostrativoDMAG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Testata1_DimostrativoDMAG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Testata1_DimostrativoPosAgri() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Testata1_DimostrativoPosAgri", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Testata1_DMAG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Testata1_DMAG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Testata1_ExENPALS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Testata1_ExENPALS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Testata1_ExENPALS___New() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Testata1_ExENPALS___New", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Testata1_PosAgri() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Testata1_PosAgri", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
