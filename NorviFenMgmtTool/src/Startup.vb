''' <summary>
''' The tool's start. The tool runs from the site's bin folder, so the site root is that folder's
''' parent: the application data set here lets Mono's web configuration open and save the site's
''' web.config, as WebSettings does inside the site.
''' </summary>
Module Startup

    Sub Main()
        Dim SiteRoot As String = IO.Directory.GetParent(AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar)).FullName & IO.Path.DirectorySeparatorChar
        AppDomain.CurrentDomain.SetData(".appPath", SiteRoot)
        AppDomain.CurrentDomain.SetData(".appVPath", "/")
        AppDomain.CurrentDomain.SetData(".:!MonoAspNetHostedApp!:.", "yes")

        Application.EnableVisualStyles()
        Application.Run(New frmMgmtTool)
    End Sub

End Module
