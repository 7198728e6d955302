' Sätze der Buchungsdateien: jedes Feld ist Text fester Länge, Beträge stehen in Hundertsteln ohne Vorzeichen.
Public Class GepacktesDatum
    ''' <summary>
    ''' felder_uebertragen fills each part with two digits from the booking date, so 15.03.2023
    ''' gives "15", "03" and "23".
    ''' </summary>
    Public Tag, Monat, Jahr As String
End Class

Public Class BuchungsRecord
    Public ObjNr, KtNr, Beleg, Betrag, BetragVorzeichen, SH, UST, UstVorzeichen, UstProzent, BuTextNr, BuText1, BuText2, GegKtNr, Reserve, BuArt, Filler As String
    Public datum As GepacktesDatum
End Class

Public Class HV7BuchungsRecord
    ''' <summary>
    ''' There is one text field here. Converting to BuchungsRecord leaves BuText2 as Nothing, and
    ''' converting from it keeps only BuText1, cut to 30 characters.
    ''' </summary>
    Public ObjNr, KtNr, Beleg, Betrag, BetragVorzeichen, SH, UST, UstVorzeichen, UstProzent, BuTextNr, BuText, GegKtNr, Reserve, BuArt, Filler As String
    Public datum As GepacktesDatum
End Class

Public Class SAPBuchungsRecord
    ''' <summary>
    ''' Verdichten and verdicht_überschreiben set betr and SH from the merged sums. Debit 100,00 and
    ''' credit 30,50 give "S" and "000000006950".
    ''' </summary>
    Public Kart, Sto, Konto, Gbereich, Fill1, betr, Fill2, SH, Fill3, Text, Belnr1, Belnr2, mwstKz, Satzz, Kst, KtoAnmerk As String
    Public BDat As GepacktesDatum
End Class

Public Class SAPBuchungsRecordKurz
    Public Kart, Sto, Konto, Fill1, betr, Fill2, SH, Fill3, Text, Belnr1, Belnr2, Fill4, mwstKz, Satzz As String
    Public BDat As GepacktesDatum
End Class

Public Class LanvivexBuchungsRecord
    Public KontoNr, BuDat, Fill1, Kz1, GegKontoNr, BtoBetr, Kz2, BuText, Kz3, Kz4, KtoAnmerk, Umbr As String
End Class
