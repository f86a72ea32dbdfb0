''' <summary>
''' Holds the data for one country: its id, name, confederation and national team id, plus an
''' enumeration that pairs country names with integer ids. Nothing in the class reads or writes a
''' table. The constructor only sets default values, so the properties must be filled in by the
''' caller.
''' </summary>
Public Class FifaCountry
    Property ID As Integer
    Property Name As String
    Property Confederation As Integer
    Property NationalTeamID As Integer

    ''' <summary>
    ''' Each member maps a country name to an integer id. None = -1 lies outside the listed values.
    ''' The other values are positive and are not in numeric order.
    ''' </summary>
    Public Enum Nations
        None = -1
        Algeria = 97
        Argentina = 52
        Australia = 195
        Austria = 4
        Belgium = 7
        Bolivia = 53
        BosniaHerzegovina = 8
        Brazil = 54
        Bulgaria = 9
        Cameroon = 103
        Chile = 55
        Colombia = 56
        Croatia = 10
        Cyprus = 11
        CzechRepublic = 12
        Denmark = 13
        Ecuador = 57
        Egypt = 111
        England = 14
        Finland = 17
        France = 18
        Georgia = 20
        Germany = 21
        Ghana = 117
        Greece = 22
        Holland = 34
        Hungary = 23
        India = 159
        Iran = 161
        Iraq = 162
        IrelandRepublic = 25
        Israel = 26
        Italy = 27
        Japan = 163
        KoreaRepublic = 167
        Malaysia = 173
        Mexico = 83
        Morocco = 129
        Mozambique = 130
        Nigeria = 133
        NewZealand = 198
        Norway = 36
        Paraguay = 58
        Peru = 59
        Poland = 37
        Portugal = 38
        Qatar = 182
        Romania = 39
        Russia = 40
        SaudiArabia = 183
        Scotland = 42
        Senegal = 136
        Serbia = 51
        Slovakia = 43
        Slovenia = 44
        SouthAfrica = 140
        Spain = 45
        Sweden = 46
        Switzerland = 47
        Thailand = 188
        Tunisia = 145
        Turkey = 48
        Ukraine = 49
        UnitedStates = 95
        Uruguay = 60
        Venezuela = 61
        RestofWorld = 211
    End Enum
    ''' <summary>
    ''' A new instance is marked as unset with ID -1, the same number as Nations.None, and Name
    ''' "None". Confederation and NationalTeamID stay at 0.
    ''' </summary>
    Sub New()
        ID = -1
        Name = "None"
    End Sub
End Class
