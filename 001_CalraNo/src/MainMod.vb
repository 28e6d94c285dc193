Imports Priritia.Scripting
Imports Priritia.Web

Module MainMod

    '======================================================================================='
    'Driver file
    'Program: GALROZA POP3 Management Console
    '
    '=======================================================================================

    'Set up engine settings ONLY HERE
    'Set to True or False
    Public Const boolBeta As Boolean = False 'True if a beta version
    Public boolRulesEnabled As Boolean 'True or false if rules are enabled for main message flow

    'Set up web location to look for updates, the last / is required
    Public Const strWebLocationInternet As String = "https://www.vendor.example/software/connector/help/" 'leave / at end
    Public Const strWebUpdateLocationInternet As String = "http://www.vendor.example/software/connector/download/" 'leave / at end

    'Set up the filename for the pelrinex help and online help
    Public Const strExternalHelpFile As String = "arxpopv314.chm"
    Public Const strInternalHelpFile As String = "arxpop.chm"

    'Set up purchase mode
    Public strPurchaseMode As String 'Auto final only. manual when used in uncommon areas like foreign countries

    Public intServiceStatus As Short
    Public Const EngineEXEName As String = "POP3CNT.EXE" 'The name of the exe of the galrozaPOPcnt.exe engine file
    Public Const DateofBuild As Double = 38369


    '=======================================================================================

    Public strAppName As String = "GALROZA POP3 Connector" 'Application name
    Public FileMain As New elmeZa.FileAccess
    Public FileRulesSend As New elmeZa.RoutingRules 'File for the rules
    Public FileRulesRcpt As New elmeZa.RoutingRules 'File for rules recipient
    Public boolChangesMade As Boolean
    Public strProductID As String = "Pop_Connector_V4"
    Public strActServer As String = "activation.vendor.example"
    Public strSupport As String = "support@vendor.example"
    Public intActPort(5) As Integer
    Public strActID As String = "ACTIVATION_ID_PLACEHOLDER"
    Public strUpdateServer As String = "activation.vendor.example"
    Public intUpdatePort As Integer = 4500
    Public strUpdateProductID As String = "Pop_Connector_V522"
    Public strUpdateProgramStop As String = "pop3cnt.exe:dormeno.exe"

    'file locations
    Public AppPath As String = Application.StartupPath + "\"
    Public strBlockedDomainsFile As String = "bdomain.dat"
    Public strDNSFile As String = "dns.dat"
    Public strKeywordsFile As String = "keywords.dat"
    Public strTranslationalFile As String = "trans.dat"
    Public strFilterPropertiesFile As String = "filter.dat"
    Public strRuleSendFile As String = "rulesend.dat"
    Public strRuleRcptFile As String = "rulercpt.dat"
    Public strAccountsFile As String = "accounts.dat"
    Public strMainFile As String = "main.dat"

    Public strWebLocationLocal As String = Application.StartupPath + "\"

    'form generation
    Public frmManage As frmManagement = New frmManagement 'load the form up

    Public Sub main()
        'set the port area
        intActPort(0) = 4000
        intActPort(1) = 443 ' SSL Port
        intActPort(2) = 21 ' FTP
        intActPort(3) = 119 ' news server
        'ready for regional settings
        Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        'load the main form
        frmManage.ShowDialog()

    End Sub

End Module
