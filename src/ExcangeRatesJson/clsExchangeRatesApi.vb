Namespace ExcangeRatesJson
Public Class clsExchangeRatesApi

End Class
Public Class exchageRates
    Public rates As rates
End Class
''' <summary>
''' One field per currency code. A code missing from the reply leaves 0, and getAmountJpy then
''' leaves the amount at 0.
''' </summary>
Public Class rates
    Public CAD As Double
    Public HKD As Double
    Public ISK As Double
    Public PHP As Double
    Public DKK As Double
    Public HUF As Double
    Public CZK As Double
    Public AUD As Double
    Public RON As Double
    Public SEK As Double
    Public IDR As Double
    Public INR As Double
    Public BRL As Double
    Public RUB As Double
    Public HRK As Double
    Public JPY As Double
    Public THB As Double
    Public CHF As Double
    Public SGD As Double
    Public PLN As Double
    Public BGN As Double
    ''' <summary>
    ''' TRY is a keyword, so the brackets keep the currency code as the field name.
    ''' </summary>
    Public [TRY] As Double
    Public CNY As Double
    Public NOK As Double
    Public NZD As Double
    Public ZAR As Double
    Public USD As Double
    Public MXN As Double
    Public ILS As Double
    Public GBP As Double
    Public KRW As Double
    Public MYR As Double
End Class

End Namespace
