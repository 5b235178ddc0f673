' Wraps one LIGNE node of an ISmartDataset tree as a typed bill-of-materials line. Each property
' reads or writes the field of the same name, converting with CLng, CDbl, CStr or CBool, so a
' field value that cannot convert throws on read. The DefinedRule functions ignore the value they
' are passed and compute the field from other fields. The ChangedRule subs react to a new value by
' setting other fields or flags. Pricing turns on two flags, Prix_Vente_Net_Saisi and
' TauxDeMarge_Saisi: every rule that sets one of them to True, or reacts to it being True, clears
' the other. Prix_Vente_Net_Calcule then picks its source according to which flag is set.
Imports System.Collections.Generic
Imports System.Runtime.CompilerServices
Imports Minetec.Common
Imports Minetec.SmartDataset
Imports Minetec.SmartDataset.Attributes
Imports Minetec.Components.Ribbon
Imports System.Windows.Forms
Imports Minetec.Services
Imports System.ComponentModel

Namespace SCH_Nomenclature
Public NotInheritable Class LIGNE
  Inherits WrapSmartDataset

  ''' <summary>
  ''' Wraps each dataset lazily, as the sequence is enumerated. Enumerating twice builds new LIGNE
  ''' objects each time.
  ''' </summary>
  Public Shared Iterator Function CreateCollection(ByVal smartDatasets As IEnumerable(Of Minetec.SmartDataset.ISmartDataset)) As IEnumerable(Of LIGNE)
    For Each smartDataset As ISmartDataset In smartDatasets
      Yield CreateInstance(smartDataset)
    Next smartDataset
  End Function

  <IndexerName("this")> _
  Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As LIGNE
    Get
      If index = 0 Then
        Return Me
      End If
      ' Index 0 is this node. Other indexes name a sibling "LIGNE[n]" under Parent, wrapped the
      ' same way At wraps it.
      Return New LIGNE(Parent.Childs(String.Format("LIGNE[{0}]", index)))
    End Get
  End Property

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal smartDataset As ISmartDataset)
    MyBase.New(smartDataset)
  End Sub

  
  Public Property Num_Ligne() As Long
    Get
      Return CLng((Me.Fields("Num_Ligne").Value))
    End Get
    Set(ByVal value As Long)
      Me.Fields("Num_Ligne").Value = value
    End Set
  End Property


  
  Public Property [Key]() As String
    Get
      Return CStr((Me.Fields("Key").Value))
    End Get
    Set(ByVal value As String)
      Me.Fields("Key").Value = value
    End Set
  End Property


  
  Public Property Designation() As String
    Get
      Return CStr((Me.Fields("Designation").Value))
    End Get
    Set(ByVal value As String)
      Me.Fields("Designation").Value = value
    End Set
  End Property


  Public Property Text() As String
    Get
      Return CStr((Me.Fields("Text").Value))
    End Get
    Set(ByVal value As String)
      Me.Fields("Text").Value = value
    End Set
  End Property


  Public Property Quantite() As Long
    Get
      Return CLng((Me.Fields("Quantite").Value))
    End Get
    Set(ByVal value As Long)
      Me.Fields("Quantite").Value = value
    End Set
  End Property


  
  ''' <summary>
  ''' Read as a Double. PTarifDefinedRule returns it as the tariff price.
  ''' </summary>
  Public Property ShortText() As Double
    Get
      Return CDbl((Me.Fields("ShortText").Value))
    End Get
    Set(ByVal value As Double)
      Me.Fields("ShortText").Value = value
    End Set
  End Property
  

  
  Public Property Poids() As Double
    Get
      Return CDbl((Me.Fields("Poids").Value))
    End Get
    Set(ByVal value As Double)
      Me.Fields("Poids").value = value
    End Set
  End Property
  
  Public Property Poids_Qte() As Double
    Get
      Return CDbl((Me.Fields("Poids_Qte").Value))
    End Get
    Set(ByVal value As Double)
      Me.Fields("Poids_Qte").Value = value
    End Set
  End Property


  
  Public Property Total_Prix_Tarif_Ligne() As Double
    Get
      Return CDbl((Me.Fields("Total_Prix_Tarif_Ligne").Value))
    End Get
    Set(ByVal value As Double)
      Me.Fields("Total_Prix_Tarif_Ligne").Value = value
    End Set
  End Property


  
  Public Property PC_Prod() As Double
    Get
      Return CDbl((Me.Fields("PC_Prod").Value))
    End Get
    Set(ByVal value As Double)
      Me.Fields("PC_Prod").Value = value
    End Set
  End Property


  
  Public Property Total_PC_Prod() As Double
    Get
      Return CDbl((Me.Fields("Total_PC_Prod").Value))
    End Get
    Set(ByVal value As Double)
      Me.Fields("Total_PC_Prod").Value = value
    End Set
  End Property


  
  Public Property OrdreTri() As Long
    Get
      Return CLng((Me.Fields("OrdreTri").Value))
    End Get
    Set(ByVal value As Long)
      Me.Fields("OrdreTri").Value = value
    End Set
  End Property


  
  Public Property Prix_Commercial() As Double
    Get
      Return CDbl((Me.Fields("Prix_Commercial").Value))
    End Get
    Set(ByVal value As Double)
      Me.Fields("Prix_Commercial").Value = value
    End Set
  End Property


  
  Public Property TauxDeMarge() As Double
    Get
      Return CDbl((Me.Fields("TauxDeMarge").Value))
    End Get
    Set(ByVal value As Double)
      Me.Fields("TauxDeMarge").Value = value
    End Set
  End Property


  
  Public Property TauxDeMarge_Impose() As Double
    Get
      Return CDbl((Me.Fields("TauxDeMarge_Impose").Value))
    End Get
    Set(ByVal value As Double)
      Me.Fields("TauxDeMarge_Impose").Value = value
    End Set
  End Property


  
  ''' <summary>
  ''' True while a margin rate has been entered. Prix_Vente_Net_CalculeDefinedRule then derives the
  ''' net price from the margin instead of from PTarif.
  ''' </summary>
  Public Property TauxDeMarge_Saisi() As Boolean
    Get
      Return CBool((Me.Fields("TauxDeMarge_Saisi").Value))
    End Get
    Set(ByVal value As Boolean)
      Me.Fields("TauxDeMarge_Saisi").Value = value
    End Set
  End Property


  
  Public Property Total_Prix_Com_Ligne() As Double
    Get
      Return CDbl((Me.Fields("Total_Prix_Com_Ligne").Value))
    End Get
    Set(ByVal value As Double)
      Me.Fields("Total_Prix_Com_Ligne").Value = value
    End Set
  End Property


  Public Property Prix_Vente_Net() As Double
    Get
      Return CDbl((Me.Fields("Prix_Vente_Net").Value))
    End Get
    Set(ByVal value As Double)
      Me.Fields("Prix_Vente_Net").Value = value
    End Set
  End Property

  
  Public Property Prix_Vente_Net_Calcule() As Double
    Get
      Return CDbl((Me.Fields("Prix_Vente_Net_Calcule").Value))
    End Get
    Set(ByVal value As Double)
      Me.Fields("Prix_Vente_Net_Calcule").Value = value
    End Set
  End Property


  
  Public Property Remise_Composant() As Double
    Get
      Return CDbl((Me.Fields("Remise_Composant").Value))
    End Get
    Set(ByVal value As Double)
      Me.Fields("Remise_Composant").Value = value
    End Set
  End Property


  
  Public Property Total_Prix_Vente_Net() As Double
    Get
      Return CDbl((Me.Fields("Total_Prix_Vente_Net").Value))
    End Get
    Set(ByVal value As Double)
      Me.Fields("Total_Prix_Vente_Net").Value = value
    End Set
  End Property


  Public Property Prix_Vente_Net_Saisi() As Boolean
    Get
      Return CBool((Me.Fields("Prix_Vente_Net_Saisi").Value))
    End Get
    Set(ByVal value As Boolean)
      Me.Fields("Prix_Vente_Net_Saisi").Value = value
    End Set
  End Property


  Public Property Variable_Calcul() As Long
    Get
      Return CLng((Me.Fields("Variable_Calcul").Value))
    End Get
    Set(ByVal value As Long)
      Me.Fields("Variable_Calcul").Value = value
    End Set
  End Property


  
  Public Property Pachat() As Double
    Get
      Return CDbl((Me.Fields("Pachat").Value))
    End Get
    Set(ByVal value As Double)
      Me.Fields("Pachat").Value = value
    End Set
  End Property


  
  Public Property Coeff() As Double
    Get
      Return CDbl((Me.Fields("Coeff").Value))
    End Get
    Set(ByVal value As Double)
      Me.Fields("Coeff").Value = value
    End Set
  End Property


  
  Public Property PCCom() As Double
    Get
      Return CDbl((Me.Fields("PCCom").Value))
    End Get
    Set(ByVal value As Double)
      Me.Fields("PCCom").Value = value
    End Set
  End Property


  
  Public Property PTarif() As Double
    Get
      Return CDbl((Me.Fields("PTarif").Value))
    End Get
    Set(ByVal value As Double)
      Me.Fields("PTarif").Value = value
    End Set
  End Property


  
  Public Property ChoixParDes() As Boolean
    Get
      Return CBool((Me.Fields("ChoixParDes").Value))
    End Get
    Set(ByVal value As Boolean)
      Me.Fields("ChoixParDes").Value = value
    End Set
  End Property

  
  Public Property ChoixParRef() As Boolean
    Get
      Return CBool((Me.Fields("ChoixParRef").Value))
    End Get
    Set(ByVal value As Boolean)
      Me.Fields("ChoixParRef").Value = value
    End Set
  End Property
  


  Public Shared Shadows Function CreateInstance(ByVal smartDataset As ISmartDataset) As LIGNE
    Return New LIGNE(smartDataset)
  End Function

  ''' <summary>
  ''' Same lookup as the default Item property. Index 0 returns this instance without touching
  ''' Parent.
  ''' </summary>
  Public Shadows Function At(ByVal index As Integer) As LIGNE
    If index = 0 Then
      Return Me
    End If
    Return New LIGNE(Parent.Childs(String.Format("LIGNE[{0}]", index)))
  End Function


  Public Function Num_LigneDefinedRule(ByVal root As ISmartDataset, ByVal value As Long) As Long
    ' The incoming value is discarded, so the line number always follows the position: a GetIndex
    ' of 4 gives 5.
    value = GetIndex() + 1
    Return value
  End Function

   Public Sub Num_LigneChangedRule(ByVal root As ISmartDataset, ByVal value As Long)
    ' A new line number forces selection by reference. ChoixParRefChangedRule turns ChoixParDes to
    ' the opposite.
    Me.ChoixParRef=TRUE
  End Sub

  Public Function Poids_QteDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
    ' Rounded to 3 decimals rather than the 2 used for money: Poids 0.3333 × Quantite 4 = 1.3332 →
    ' 1.333.
    value = Math.Round(Poids * Quantite, 3)
    Return value
  End Function

  Public Function Total_Prix_Tarif_LigneDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
    ' Quantite 3 × PTarif 19.999 = 59.997 → 60.00.
    value = Math.Round(Quantite * PTarif, 2)
    Return value
  End Function

  Public Function PC_ProdDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
    ' Coeff 1.25 × Pachat 10.01 = 12.5125 → 12.51.
    value = Math.Round(Coeff * Pachat, 2)
    Return value
  End Function

  Public Function Total_PC_ProdDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
    ' Uses the already rounded PC_Prod, so rounding happens per unit before multiplying by the
    ' quantity.
    value = Math.Round(PC_Prod * Quantite, 2)
    Return value
  End Function

  Public Function TauxDeMargeDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
    ' A zero net price gives a margin of 0 instead of dividing by zero.
    If Prix_Vente_Net <> 0.0 Then
      If Not TauxDeMarge_Saisi Then
        ' Margin as a percentage of the selling price: Prix_Vente_Net 120 and PCCom 90 give (30 /
        ' 120) × 100 = 25.00.
        value = Math.Round(((Prix_Vente_Net - PCCom) / Prix_Vente_Net) * 100.0, 2)
      Else
        ' Once a margin has been entered, the imposed rate replaces the computed one.
        value = TauxDeMarge_Impose
      End If
    Else
      value = 0.0
    End If
    Return value
  End Function


  Public Sub TauxDeMargeChangedRule(ByVal root As ISmartDataset, ByVal value As Double)
    ' Only while no margin is entered is the computed margin copied into TauxDeMarge_Impose. This
    ' keeps the two equal, so TauxDeMarge_ImposeChangedRule leaves the entry flag off.
    If Not TauxDeMarge_Saisi Then
      TauxDeMarge_Impose = TauxDeMarge
    Else
    End If
  End Sub

  Public Sub TauxDeMarge_ImposeChangedRule(ByVal root As ISmartDataset, ByVal value As Double)
    ' A difference between the imposed and computed margin is what marks the margin as entered.
    ' Equality clears the mark again.
    If TauxDeMarge_Impose <> TauxDeMarge Then
      TauxDeMarge_Saisi = True
      Prix_Vente_Net_Saisi = False
    Else
      TauxDeMarge_Saisi = False
    End If
  End Sub


  Public Sub TauxDeMarge_SaisiChangedRule(ByVal root As ISmartDataset, ByVal value As Boolean)
    ' An entered margin and an entered net price exclude each other.
    If TauxDeMarge_Saisi Then
      Prix_Vente_Net_Saisi = False
    End If
  End Sub

  Public Function Total_Prix_Com_LigneDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
    ' Not rounded, unlike the other line totals.
    value = Quantite * PCCom
    Return value
  End Function

  Public Sub Prix_Vente_NetChangedRule(ByVal root As ISmartDataset, ByVal value As Double)
    Dim prix_Vente_Net_Saisi_ As Boolean = False
    ' Any price other than PCCom or the computed price counts as a manual entry and clears the
    ' margin entry. A price equal to either counts as not entered.
    If value <> PCCom And value <> Prix_Vente_Net_Calcule Then
      prix_Vente_Net_Saisi_ = True
      TauxDeMarge_Saisi = False
    Else
      prix_Vente_Net_Saisi_ = False

    End If
    Me.Prix_Vente_Net_Saisi = prix_Vente_Net_Saisi_
    ' This only runs when the price equals PCCom or the computed price and is not zero. If the
    ' list's net total is below its commercial cost total, the price is reset to PCCom. That value takes the not-entered
    ' branch again.
    If Not prix_Vente_Net_Saisi_ And Not value = 0.0 Then
      If Me.GP(Of Liste_Nomenclature)().LIGNES.Total_Prix_Net < Me.GP(Of Liste_Nomenclature)().LIGNES.Total_PC_Com Then
        Prix_Vente_Net = PCCom
      End If
    End If
  End Sub

  Public Function Prix_Vente_Net_CalculeDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
    ' Sources are tried in order: a nonzero imposed discount on the LIGNES object reached through
    ' GP, then an entered net price, then an entered margin, then PTarif. The first branch also
    ' clears both entry flags, so an imposed discount overrides any manual entry.
    If Me.GP(Of LIGNES)().Remise_Imposee And Not (Me.GP(Of LIGNES)().Remise_Totale_Imposee = 0.0) Then
      Prix_Vente_Net_Saisi = False
      TauxDeMarge_Saisi = False
      ' PTarif 200 with an imposed discount of 15 gives 200 − 30 = 170.00.
      value = Math.Round(PTarif - (PTarif * (Me.GP(Of LIGNES)().Remise_Totale_Imposee / 100.0)), 2)
    ElseIf Prix_Vente_Net_Saisi Then
      value = Prix_Vente_Net
    ElseIf (TauxDeMarge_Saisi) And (Not ((1.0 - (TauxDeMarge / 100.0)) = 0.0)) Then
      ' Inverse of TauxDeMargeDefinedRule: PCCom 90 with a margin of 25 gives 90 / 0.75 = 120.00.
      value = Math.Round(PCCom / (1.0 - (TauxDeMarge / 100.0)), 2)
    Else
      value = PTarif
    End If

    Return value
  End Function


   Public Sub Prix_Vente_Net_CalculeChangedRule(ByVal root As ISmartDataset, ByVal value As Double)
    ' An entered net price is left as it is. Otherwise the computed price is copied into
    ' Prix_Vente_Net. If Prix_Vente_NetChangedRule runs on that value, it equals
    ' Prix_Vente_Net_Calcule and so counts as not entered.
    If Not Prix_Vente_Net_Saisi Then
      Prix_Vente_Net = Prix_Vente_Net_Calcule
    End If
  End Sub

  Public Function Remise_ComposantDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
    ' Discount of the net total against the tariff total, in percent: 170 over 200 gives 100 − 85
    ' = 15.00. A zero tariff total gives 0.
    If Total_Prix_Tarif_Ligne <> 0.0 Then
      value = Math.Round(100.0 - ((Total_Prix_Vente_Net / Total_Prix_Tarif_Ligne) * 100.0), 2)
    Else
      value = 0.0
    End If
    Return value
  End Function

  Public Function Total_Prix_Vente_NetDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
    value = Math.Round(Prix_Vente_Net * Quantite, 2)
    Return value
  End Function

  Public Sub Prix_Vente_Net_SaisiChangedRule(ByVal root As ISmartDataset, ByVal value As Boolean)
    ' Entering a net price drops any entered margin, so Prix_Vente_Net_Calcule stops deriving the
    ' price from it.
    If Prix_Vente_Net_Saisi Then
      TauxDeMarge_Saisi = False
    End If
  End Sub

  Public Function PCComDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
    ' The commercial cost is taken straight from Prix_Commercial, with no rounding.
    Return Prix_Commercial
  End Function

  Public Function PTarifDefinedRule(ByVal root As ISmartDataset, ByVal value As Double) As Double
    ' The tariff price comes from the ShortText field.
    Return ShortText
  End Function

  Public Sub ChoixParDesChangedRule(ByVal root As ISmartDataset, ByVal value As Boolean)
    ' This rule and ChoixParRefChangedRule keep the two choice flags opposite: setting either one
    ' sets the other to its negation.
    ChoixParRef = Not value
  End Sub

  Public Sub ChoixParRefChangedRule(ByVal root As ISmartDataset, ByVal value As Boolean)
    ChoixParDes = Not value
  End Sub

End Class


End Namespace
