Module Avalon4_prefs
    ''' <summary>
    ''' Same text as the Run value name that InstallProgram and RemoveProgram write literally rather
    ''' than through this constant.
    ''' </summary>
    Public Const Software_Human_Name = "Clean Startup"
    Public Const Software_Code_Name = "clesta"
    Public Const Server_WWW As String = "www.vendor.example"
    Public Const Program_Version = "1.07"
    Public Const Program_Is_Beta = False
    Public Const Affiliate2set = ""
    Public Const ShareWareStatus = 2
    Public Const TrialPeriodDays = 30

    ''' <summary>
    ''' Full script address; its host differs from Server_WWW.
    ''' </summary>
    Public Const Server_Script_Adddress As String = "http://vendor.example/programs/g2.talk2server.cgi"

End Module
