' Holds one position record as a flat set of public values with no logic. Nothing in the class
' computes, checks or links its amounts, so any relation between fields such as PosMenge, PosEP
' and PosGP must be kept by the code that fills and reads it.
Namespace Data
    Public Class WartAuftragPos

        ''' <summary>
        ''' Unlike every other member, PosTexKz is a public field rather than a property, so code
        ''' that finds members through property reflection or data binding will not see it.
        ''' </summary>
        Public PosTexKz As Integer

        ''' <summary>
        ''' String properties start as Nothing until assigned, so readers of a new instance must
        ''' handle Nothing.
        ''' </summary>
        Public Property PosKey As String
        ''' <summary>
        ''' Double and Integer members start at zero, so an unset amount cannot be told apart from a
        ''' real zero.
        ''' </summary>
        Public Property PosSaNT As Double
        Public Property PosMenge As Double
        Public Property PosAufmMenge As Double
        Public Property PosPEinh As Double
        Public Property PosMatM As Double
        Public Property PosMatZ As Double
        Public Property PosMat As Double
        Public Property PosZubM As Double
        Public Property PosZubZ As Double
        Public Property PosZub As Double
        Public Property PosLohnW As Double
        Public Property PosLohnB As Double
        Public Property PosLohnM As Double
        Public Property PosLohn As Double
        Public Property PosEP As Double
        Public Property PosGP As Double
        Public Property PosAztBNetto As Double
        Public Property PosAztWNetto As Double
        Public Property PosKoArt As String
        Public Property PosNMatM As Double
        Public Property PosNMatZ As Double
        Public Property PosNMat As Double
        Public Property PosNZubM As Double
        Public Property PosNZubZ As Double
        Public Property PosNZub As Double
        Public Property PosVk1 As Double
        Public Property PosVk2 As Double
        Public Property PosVk3 As Double
        Public Property PosBrutto As Double
        Public Property PosAztW As Double
        Public Property PosAztB As Double
        Public Property PosAZt As Double
        Public Property PosMwst As Double
        ''' <summary>
        ''' Unassigned Date properties hold Date.MinValue, which code reading PosDatErfas or
        ''' CheckDate has to treat as "not set".
        ''' </summary>
        Public Property PosDatErfas As Date
        Public Property PosProj As String
        Public Property PosNr As String
        Public Property PosSaKz As String
        Public Property PosSaSz As String
        Public Property PosText1 As String
        Public Property PosText2 As String
        Public Property PosLText As String
        Public Property PosAztEh As String
        Public Property PosKalkMerk As String
        Public Property PosVonErfas As String
        Public Property BruttoByIncl As Double
        Public Property CheckDate As Date
        Public Property UPosDrucken As Integer
        Public Property PosNachlass As Double
        ''' <summary>
        ''' DelNotiz is typed Double, so it can carry only numeric values.
        ''' </summary>
        Public Property DelNotiz As Double
        Public Property LtDrucken As Integer
        Public Property Id As Integer
        Public Property PosVkMatOrg As Double
        Public Property PosVkRohstOrg As Double
        Public Property PosVkZubOrg As Double
        Public Property PosVkLohnBOrg As Double
        Public Property PosVkLohnWOrg As Double
        Public Property SerienNrGuid As String
        Public Property PosLText255 As String
        Public Property PosEinh As String
        Public Property LagerId As Integer
        Public Property PosFlag As Integer
        Public Property PosFunktion As Integer
    End Class

End Namespace
