' Stands in for the part's My.Resources designer file, which was not shipped: the strings and
' images the forms read (My Project\Resources.resx; images are blank placeholders).
Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ProbeWizard.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property bmp101() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bmp101"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bmp102() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bmp102"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bmp103() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bmp103"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bmp104() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bmp104"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property str102() As String
            Get
                Return ResourceManager.GetString("str102")
            End Get
        End Property

        Friend ReadOnly Property str103() As String
            Get
                Return ResourceManager.GetString("str103")
            End Get
        End Property

        Friend ReadOnly Property str104() As String
            Get
                Return ResourceManager.GetString("str104")
            End Get
        End Property

        Friend ReadOnly Property str105() As String
            Get
                Return ResourceManager.GetString("str105")
            End Get
        End Property

        Friend ReadOnly Property str106() As String
            Get
                Return ResourceManager.GetString("str106")
            End Get
        End Property

        Friend ReadOnly Property str107() As String
            Get
                Return ResourceManager.GetString("str107")
            End Get
        End Property

        Friend ReadOnly Property str108() As String
            Get
                Return ResourceManager.GetString("str108")
            End Get
        End Property

        Friend ReadOnly Property str110() As String
            Get
                Return ResourceManager.GetString("str110")
            End Get
        End Property

        Friend ReadOnly Property str111() As String
            Get
                Return ResourceManager.GetString("str111")
            End Get
        End Property

        Friend ReadOnly Property str112() As String
            Get
                Return ResourceManager.GetString("str112")
            End Get
        End Property

        Friend ReadOnly Property str113() As String
            Get
                Return ResourceManager.GetString("str113")
            End Get
        End Property

        Friend ReadOnly Property str114() As String
            Get
                Return ResourceManager.GetString("str114")
            End Get
        End Property

        Friend ReadOnly Property str115() As String
            Get
                Return ResourceManager.GetString("str115")
            End Get
        End Property

        Friend ReadOnly Property str116() As String
            Get
                Return ResourceManager.GetString("str116")
            End Get
        End Property

        Friend ReadOnly Property str117() As String
            Get
                Return ResourceManager.GetString("str117")
            End Get
        End Property

        Friend ReadOnly Property str118() As String
            Get
                Return ResourceManager.GetString("str118")
            End Get
        End Property

        Friend ReadOnly Property str119() As String
            Get
                Return ResourceManager.GetString("str119")
            End Get
        End Property

        Friend ReadOnly Property str120() As String
            Get
                Return ResourceManager.GetString("str120")
            End Get
        End Property

        Friend ReadOnly Property str121() As String
            Get
                Return ResourceManager.GetString("str121")
            End Get
        End Property

        Friend ReadOnly Property str122() As String
            Get
                Return ResourceManager.GetString("str122")
            End Get
        End Property

        Friend ReadOnly Property str123() As String
            Get
                Return ResourceManager.GetString("str123")
            End Get
        End Property

        Friend ReadOnly Property str124() As String
            Get
                Return ResourceManager.GetString("str124")
            End Get
        End Property

        Friend ReadOnly Property str125() As String
            Get
                Return ResourceManager.GetString("str125")
            End Get
        End Property

        Friend ReadOnly Property str126() As String
            Get
                Return ResourceManager.GetString("str126")
            End Get
        End Property

        Friend ReadOnly Property str127() As String
            Get
                Return ResourceManager.GetString("str127")
            End Get
        End Property

        Friend ReadOnly Property str128() As String
            Get
                Return ResourceManager.GetString("str128")
            End Get
        End Property

        Friend ReadOnly Property str129() As String
            Get
                Return ResourceManager.GetString("str129")
            End Get
        End Property

        Friend ReadOnly Property str130() As String
            Get
                Return ResourceManager.GetString("str130")
            End Get
        End Property

        Friend ReadOnly Property str131() As String
            Get
                Return ResourceManager.GetString("str131")
            End Get
        End Property

        Friend ReadOnly Property str132() As String
            Get
                Return ResourceManager.GetString("str132")
            End Get
        End Property

        Friend ReadOnly Property str133() As String
            Get
                Return ResourceManager.GetString("str133")
            End Get
        End Property

        Friend ReadOnly Property str134() As String
            Get
                Return ResourceManager.GetString("str134")
            End Get
        End Property

        Friend ReadOnly Property str135() As String
            Get
                Return ResourceManager.GetString("str135")
            End Get
        End Property

        Friend ReadOnly Property str136() As String
            Get
                Return ResourceManager.GetString("str136")
            End Get
        End Property

        Friend ReadOnly Property str137() As String
            Get
                Return ResourceManager.GetString("str137")
            End Get
        End Property

        Friend ReadOnly Property str138() As String
            Get
                Return ResourceManager.GetString("str138")
            End Get
        End Property

        Friend ReadOnly Property str139() As String
            Get
                Return ResourceManager.GetString("str139")
            End Get
        End Property

        Friend ReadOnly Property str140() As String
            Get
                Return ResourceManager.GetString("str140")
            End Get
        End Property

        Friend ReadOnly Property str141() As String
            Get
                Return ResourceManager.GetString("str141")
            End Get
        End Property

        Friend ReadOnly Property str142() As String
            Get
                Return ResourceManager.GetString("str142")
            End Get
        End Property

        Friend ReadOnly Property str143() As String
            Get
                Return ResourceManager.GetString("str143")
            End Get
        End Property

        Friend ReadOnly Property str144() As String
            Get
                Return ResourceManager.GetString("str144")
            End Get
        End Property

        Friend ReadOnly Property str145() As String
            Get
                Return ResourceManager.GetString("str145")
            End Get
        End Property

        Friend ReadOnly Property str146() As String
            Get
                Return ResourceManager.GetString("str146")
            End Get
        End Property

        Friend ReadOnly Property str147() As String
            Get
                Return ResourceManager.GetString("str147")
            End Get
        End Property

        Friend ReadOnly Property str148() As String
            Get
                Return ResourceManager.GetString("str148")
            End Get
        End Property

        Friend ReadOnly Property str149() As String
            Get
                Return ResourceManager.GetString("str149")
            End Get
        End Property

        Friend ReadOnly Property str150() As String
            Get
                Return ResourceManager.GetString("str150")
            End Get
        End Property

        Friend ReadOnly Property str151() As String
            Get
                Return ResourceManager.GetString("str151")
            End Get
        End Property

        Friend ReadOnly Property str152() As String
            Get
                Return ResourceManager.GetString("str152")
            End Get
        End Property

        Friend ReadOnly Property str153() As String
            Get
                Return ResourceManager.GetString("str153")
            End Get
        End Property

        Friend ReadOnly Property str154() As String
            Get
                Return ResourceManager.GetString("str154")
            End Get
        End Property

        Friend ReadOnly Property str155() As String
            Get
                Return ResourceManager.GetString("str155")
            End Get
        End Property

        Friend ReadOnly Property str156() As String
            Get
                Return ResourceManager.GetString("str156")
            End Get
        End Property

        Friend ReadOnly Property str157() As String
            Get
                Return ResourceManager.GetString("str157")
            End Get
        End Property

        Friend ReadOnly Property str158() As String
            Get
                Return ResourceManager.GetString("str158")
            End Get
        End Property

        Friend ReadOnly Property str159() As String
            Get
                Return ResourceManager.GetString("str159")
            End Get
        End Property

        Friend ReadOnly Property str160() As String
            Get
                Return ResourceManager.GetString("str160")
            End Get
        End Property

        Friend ReadOnly Property str161() As String
            Get
                Return ResourceManager.GetString("str161")
            End Get
        End Property

        Friend ReadOnly Property str162() As String
            Get
                Return ResourceManager.GetString("str162")
            End Get
        End Property

        Friend ReadOnly Property str163() As String
            Get
                Return ResourceManager.GetString("str163")
            End Get
        End Property

        Friend ReadOnly Property str164() As String
            Get
                Return ResourceManager.GetString("str164")
            End Get
        End Property

        Friend ReadOnly Property str165() As String
            Get
                Return ResourceManager.GetString("str165")
            End Get
        End Property

        Friend ReadOnly Property str166() As String
            Get
                Return ResourceManager.GetString("str166")
            End Get
        End Property

        Friend ReadOnly Property str167() As String
            Get
                Return ResourceManager.GetString("str167")
            End Get
        End Property

        Friend ReadOnly Property str168() As String
            Get
                Return ResourceManager.GetString("str168")
            End Get
        End Property

        Friend ReadOnly Property str169() As String
            Get
                Return ResourceManager.GetString("str169")
            End Get
        End Property

    End Module

End Namespace
