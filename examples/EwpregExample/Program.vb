' Does with ewpreg what the launcher window does: the licence check, the trial uses left, one
' trial use counted, the stored licence information, and an activation attempt whose answer from
' the licence server is printed.
' Run: mono EwpregExample.exe [licenceId] [password]
Module Program

    Sub Main(ByVal args As String())
        Dim req As New ewpreg.RegActivationManager
        Console.WriteLine("licence check (_clk_): {0}", req._clk_())
        Console.WriteLine("trial uses left (_tzc_): {0}", req._tzc_())
        req._itc_()
        Console.WriteLine("after counting one use (_itc_): {0}", req._tzc_())

        Dim activationId As String = "", acttime As Date, product As String = "", licenseId As String = "", yukoukigen As Date
        req._rir_(activationId, acttime, product, licenseId, yukoukigen)
        Console.WriteLine("stored (_rir_): id=""{0}"" time={1} product=""{2}"" licence=""{3}"" expiry={4}", _
                          activationId, acttime, product, licenseId, yukoukigen)

        Dim errmsg As String = ""
        Dim ok As Boolean = req._act_(If(args.Length > 0, args(0), "LICENSE-0001"), If(args.Length > 1, args(1), "password"), _
                                      Environment.MachineName, False, False, "", 0, "", "", errmsg)
        Console.WriteLine("activation (_act_): {0} {1}", ok, errmsg)
    End Sub

End Module
