' Declares nested helper types for frmBeiblatt: an enum that tags row kinds, and two plain field
' holders for accumulated amounts and flags. Neither class has methods, so code that uses them
' sets the fields directly. A new instance starts with zero Decimals, False Booleans and "N"
' strings.
Option Explicit On

Imports quariRa
Imports hvwZwInfo.clsZwInfo
Imports System.Windows
Imports System.Data.SqlClient


Partial Public Class frmBeiblatt
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Codes 1 to 4 run consecutively, while Rücklagen and ZehntelZeile sit apart at 98 and 99,
    ''' outside that range.
    ''' </summary>
    Private Enum ZeileKZ
        EinnAusg = 1
        Afa = 2
        Buchungen = 3
        EinnVerrFrei = 4

        Rücklagen = 98
        ZehntelZeile = 99
    End Enum

    ''' <summary>
    ''' A new instance holds no amounts: Decimals and the Integer default to zero, and every flag is
    ''' False.
    ''' </summary>
    Private Class ObjSummObjekt
        Public ObjAufwGrossrep, ObjAufwHerstaufw, ObjAufwInstands As Decimal
        Public ObjAufwInstandh, ObjAusgaben As Decimal
        Public ObjEinnVerrfrei, ObjEinnVerrpfl, ObjEinnVerrpfl_25_75 As Decimal
        Public Pos_01_vorhanden As Boolean = False
        Public Pos_02_vorhanden As Boolean = False
        Public Pos_03_vorhanden As Boolean = False
        ''' <summary>
        ''' Each name on this line takes the Decimal type given at its end.
        ''' </summary>
        Public ObjEinnahmen, ObjEinnVerrfreiRückl, ObjEinnVerrpfl_25, ObjEinnVerrpfl_75, ObjEinnVerrpflRückl, ObjAfa, ObjSummeHeAnteile As Decimal
        Public ObjInstandsAktivSch As Boolean = False
        Public ObjGrossrepAktivSch As Boolean = False
        Public ObjInstandhAktivSch As Boolean = False
        Public ObjHerstAufwAktivSch As Boolean = False
        Public imObjNeueRücklagen As Boolean = False
        Public ObjHerstellAfaJahre_15 As Integer

    End Class
    ''' <summary>
    ''' A new instance starts from zero as well; its only non-zero starting values are the two "N"
    ''' strings.
    ''' </summary>
    Private Class HeSummObjekt
        Public KeineAfaAbsetzbar As Boolean = False
        Public HeKontrollBetr, HeKontrollListeSumme, HeZehntelAbschrSumme, HeFuenfzehntelAbschrSumme, HeRücklTabGesamtsumme As Decimal
        ''' <summary>
        ''' Declared As Object but set to False, so it holds a boxed Boolean until it is reassigned.
        ''' </summary>
        Public ZwiSummeVorRücklAusgegeben As Object = False
        ''' <summary>
        ''' These flags have no initialiser, but as Booleans they still start False.
        ''' </summary>
        Public NeueGrossrepSch, NeueInstandsSch, NeueInstandhSch, NeueHerstaufwSch, InstandsSch As Boolean
        Public HeHatNeueRücklage As Boolean = False
        ''' <summary>
        ''' These flags are the text "N" rather than Booleans, so readers must compare strings.
        ''' </summary>
        Public HeInstandhJN_10 As String = "N"
        Public HeHerstellJN_15 As String = "N"


        Public HeEinnVerrfrei As Decimal = 0
        Public HeErgebnisVerrfrei As Decimal = 0
        Public HeEinnVerrpfl As Decimal = 0
        Public HeEinnahmen As Decimal = 0
        Public HeErgebnisVerrpfl As Decimal = 0
        Public HeAusgaben As Decimal = 0
        Public HeErgebnisRückl As Decimal = 0

        Public HeAufwGrossrep As Decimal = 0
        Public HeAufwInstands As Decimal = 0
        Public HeAufwInstands_10_10 As Decimal = 0
        Public HeAufwInstandh As Decimal = 0
        Public HeAufwHerstAufw As Decimal = 0
        Public HeAfaBetr As Decimal = 0
        Public HeSummeAufgelösteRückl As Decimal = 0

        Public HeGrossrepAktivSch As Boolean = False
        Public HeInstandhAktivSch As Boolean = False
        Public HeInstandsAktivSch As Boolean = False
        Public HeHerstAufwAktivSch As Boolean = False
        Public ObjAfaZwölftel As Decimal = 0
        Public HeBuSumme As Decimal = 0
        Public HeErgebnisGesamt As Decimal = 0
        Public AfaGrundanteil, AfaRechwert, AfaRechwert2, AfaRechwertZwölftel As Decimal
    End Class

End Class
