' Declares a result collector with a counter and rows marked positive or not, optionally tagged
' with a recipe name.
Option Explicit On
Option Strict On
Public Interface InfFGResult
    ''' <summary>
    ''' Many names share value 1 or 2, so at runtime a value only tells single use from multiple
    ''' use.
    ''' </summary>
    Enum enModus
        Standard = 1
        normal = 1
        SingleUse = 1
        modusRezeptVergleich = 1
        Edit = 1
        ImpRecipe = 1
        READ = 1
        einModusNurAnzeigenTabellarisch = 1
        MultipleRezepte = 2
        multipler_download = 2
        Multiuse = 2
    End Enum

    Property Counter As Integer

    Sub addResultRow(positiv As Boolean, text As String)
    Sub addResultRow(positiv As Boolean, text As String, rezeptname As String)

End Interface
