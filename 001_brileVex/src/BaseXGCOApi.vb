''' <summary>
''' The program's connector to the ERP (Variaveis.mApiXGCO).
''' </summary>
Public Class BaseXGCOApi
End Class
