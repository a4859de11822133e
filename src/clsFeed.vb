''' <summary>
''' One feed of a library or of the ration. Units follow the library columns: composition in % of
''' DM (Lignin % of NDF, Starch % of NSC, eNDF % of NDF, SolP, NDFIP and ADFIP % of CP, NPN % of
''' SolP), fraction rates in %/h and the ID_ values intestinal digestibilities in %.
''' </summary>
Public Class clsFeed
    Public FeedName As String
    Public Category As String
    Public IntRefNum As String     'international feed number (IFN)
    Public RdOnly As Boolean
    Public Cost As Single           '$/ton
    Public Forage As Single
    Public DM As Single             '% as fed
    Public NDF As Single
    Public Lignin As Single
    Public CP As Single
    Public Starch As Single
    Public Fat As Single
    Public Ash As Single
    Public eNDF As Single
    Public SolP As Single
    Public NPN As Single
    Public NDFIP As Single
    Public ADFIP As Single
    Public CHO_A As Single
    Public CHO_B1 As Single
    Public CHO_B2 As Single
    Public Protein_A As Single
    Public Protein_B1 As Single
    Public Protein_B2 As Single
    Public Protein_B3 As Single
    Public ID_CHO_A As Single
    Public ID_CHO_B1 As Single
    Public ID_CHO_B2 As Single
    Public ID_Protein_A As Single
    Public ID_Protein_B1 As Single
    Public ID_Protein_B2 As Single
    Public ID_Protein_B3 As Single
    Public ID_Fat As Single
    Public ID_Ash As Single
    Public Ca As Single
    Public P As Single
End Class
