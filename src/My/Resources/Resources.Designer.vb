Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Ganska stark typad resurskласс för att söka efter lokaliserade strängar etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returnerar den cachade ResourceManager-instansen som används av denna klass.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("CAnalysis.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Åsidosätter egenskapen CurrentUICulture för den aktuella tråden för alla
        '''  resurshanteringsanrop som använder den här starkt typade resursklassen.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Söker efter en lokaliserad resurs av typen System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property kappa01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("kappa01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Söker efter en lokaliserad resurs av typen System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property kappa02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("kappa02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Söker efter en lokaliserad resurs av typen System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property konaki() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("konaki", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Söker efter en lokaliserad resurs av typen System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property sample3D1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sample3D1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Söker efter en lokaliserad resurs av typen System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property sample3D2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sample3D2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
