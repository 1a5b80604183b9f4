Namespace My.Resources
    ''' <summary>
    ''' The images of Resources.resx: Rubix2, the default logo, and Wait, the audit's cover picture.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources
        Friend ReadOnly Property ResourceManager As New Global.System.Resources.ResourceManager("RevitWaterMark.Resources", GetType(Resources).Assembly)

        Friend ReadOnly Property Rubix2 As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Rubix2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Wait As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Wait"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
