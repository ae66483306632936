''' <summary>
''' The registry value names of the licence data, held as EncryptString text (RegManager decrypts
''' them), and the number of trial uses allowed.
''' </summary>
Friend Class SystemConst
    Friend Const ActivationId As String = "df5iM22a2HTidm2XvcdNlA=="
    Friend Const ActivationTime As String = "pXq+VuNF+pvbZp53fHK03Q=="
    Friend Const ActivationProductKey As String = "/iOGjze7ESlyG46/1JKUDnuXLIQ0Fl/9XXBClqLxSAc="
    Friend Const ActivationLicenseId As String = "BvM7HoibotFF/jIRzyQjI2YWxeVhCvT3aAZ9EaJWeK8="
    Friend Const YukouKigen As String = "GordzgdLR8p8Q6dRVCPABQ=="
    Friend Const TaikeiChangeCount As String = "/cwWEI5WUPfRMaSUfSfi8g=="

    '体験版として使用できる回数
    Friend Const TrialMaxCount As Integer = 30
End Class
