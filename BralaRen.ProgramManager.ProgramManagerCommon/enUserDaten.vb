''' <summary>
''' ValueTypeIDs der Benutzerdaten einer Aufkohlungskonfiguration. C-Pegel und Temperatur haben die
''' IDs ihrer Sollwerte (enAufkohlenKonfigMapping); die übrigen folgen ab 30060.
''' </summary>
Public Enum enUserDaten
    ECSDDUD_AK_Temp = 30031
    ECSDDUD_AK_C_Pegel = 30032
    ECSDDUD_AK_AufkohlAnteil_Arbeitsspiel = 30060
    ECSDDUD_AK_AufkohlAnteil_AT2_Anzahl
    ECSDDUD_AK_AufkohlAnteil_AT3_Anzahl
    ECSDDUD_AK_AufkohlAnteil_AT4_Anzahl
    ECSDDUD_AK_DiffProzent
    ECSDDUD_AK_AufkohlZeit_Eingabe
    ECSDDUD_AK_Haerteverlauf_Eingabe
    ECSDDUD_AK_Abschnittszeit_Eingabe
    ECSDDUD_AK_CMiddle_Einstellung
    ECSDDUD_AK_DiffTemp
    ECSDDUD_AK_Prozess_Druck_Min
    ECSDDUD_AK_Prozess_Druck_Max
    ECSDDUD_AK_Druck
    ECSDDUD_AK_AT2_Voll
    ECSDDUD_AK_AT3_Voll
    ECSDDUD_AK_AT4_Voll
    ECSDDUD_AK_DiffProzentVoll
    ECSDDUD_AK_AufkohlZeit
    ECSDDUD_AK_Haerteverlauf
    ECSDDUD_AK_CMiddle
    ECSDDUD_AK_Ges_Rest_Zeit
    ECSDDUD_AK_Offset_Zeit
    ECSDDUD_AK_AufkohlModus
    ECSDDUD_AK_Abschnitt_Rest_Zeit
End Enum
