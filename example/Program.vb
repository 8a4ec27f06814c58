''' <summary>
''' The example host: does the suite menu's part for GLViewOuts. It sets the session globals from
''' its App.config, loads the branches and opens the screen.
''' </summary>
Public Module Program
    Public Sub Main()
        OpenSession()
        Application.Run(New GLViewOuts)
    End Sub

    Public Sub OpenSession()
        Dim stSetting As System.Collections.Specialized.NameValueCollection = ConfigurationManager.AppSettings
        dsnCompType = stSetting("dsnCompType")
        dsnCompStr = stSetting("dsnCompStr")
        sCompName = stSetting("CompName")
        scompnameprint = stSetting("CompNamePrint")
        sUserId = stSetting("UserId")
        sBranCode = stSetting("BranCode")
        sAccess = stSetting("Access")
        sYearTag = stSetting("YearTag")
        sReportLimitDays = CInt(stSetting("ReportLimitDays"))
        sMenudesc = stSetting("MenuDesc")
        sStartupPath = Application.StartupPath
        sComponentPath = Application.StartupPath
        IO.Directory.CreateDirectory(IO.Path.Combine(sStartupPath, "parameters"))
        mcalcdate = Today
        sDtQuery = "yyyy-MM-dd"
        sDTDefaultFMT = "dd/MMM/yyyy"
        dtbranches = getdataseq(dsnCompType, dsnCompStr, "select brancode,brandesc from branches order by brancode")
    End Sub
End Module
