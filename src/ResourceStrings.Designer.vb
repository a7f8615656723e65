Option Strict On
Option Explicit On

'''<summary>
'''  Wiąże ciąg zasobów z lokalizowanych.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Friend NotInheritable Class ResourceStrings

  Private Shared resourceMan As Global.System.Resources.ResourceManager

  Private Shared resourceCulture As Global.System.Globalization.CultureInfo

  <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
  Friend Sub New()
    MyBase.New()
  End Sub

  '''<summary>
  '''  Zwraca wystąpienie ResourceManager używane przez tę klasę.
  '''</summary>
  Friend Shared Function GetResourceManager() As Global.System.Resources.ResourceManager
    If Object.ReferenceEquals(resourceMan, Nothing) Then
      resourceMan = New Global.System.Resources.ResourceManager(CallerValidator.DecryptString(319827237), GetType(ResourceStrings).Assembly)
    End If
    Return resourceMan
  End Function

  Friend Shared Function GetResourceCulture() As Global.System.Globalization.CultureInfo
    Return resourceCulture
  End Function

  '''<summary>
  '''  Zastępuje bieżącą właściwość CurrentUICulture wątku bieżącego przy użyciu
  '''  tego zastępczego przypadku CurrentUICulture.
  '''</summary>
  Friend Shared Sub SetResourceCulture(ByVal value As Global.System.Globalization.CultureInfo)
    resourceCulture = value
  End Sub

  Friend Shared Function GetString(ByVal name As String) As String
    Return GetResourceManager().GetString(name, resourceCulture)
  End Function

  Friend Shared Function LocalizedText001() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319861520), resourceCulture)
  End Function

  Friend Shared Function LocalizedText002() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319825364), resourceCulture)
  End Function

  Friend Shared Function LocalizedText003() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319865983), resourceCulture)
  End Function

  Friend Shared Function LocalizedText004() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319866025), resourceCulture)
  End Function

  Friend Shared Function LocalizedText005() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319866115), resourceCulture)
  End Function

  Friend Shared Function LocalizedText006() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319867449), resourceCulture)
  End Function

  Friend Shared Function LocalizedText007() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319867446), resourceCulture)
  End Function

  Friend Shared Function LocalizedText008() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319867750), resourceCulture)
  End Function

  Friend Shared Function LocalizedText009() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319867728), resourceCulture)
  End Function

  Friend Shared Function LocalizedText010() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319849842), resourceCulture)
  End Function

  Friend Shared Function LocalizedText011() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319867805), resourceCulture)
  End Function

  Friend Shared Function LocalizedText012() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319825330), resourceCulture)
  End Function

  Friend Shared Function LocalizedText013() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319866419), resourceCulture)
  End Function

  Friend Shared Function LocalizedText014() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319827248), resourceCulture)
  End Function

  Friend Shared Function LocalizedText015() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319827213), resourceCulture)
  End Function

  Friend Shared Function LocalizedText016() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319827226), resourceCulture)
  End Function

  Friend Shared Function LocalizedText017() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319827223), resourceCulture)
  End Function

  Friend Shared Function LocalizedText018() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319827428), resourceCulture)
  End Function

  Friend Shared Function LocalizedText019() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319824671), resourceCulture)
  End Function

  Friend Shared Function LocalizedText020() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319824876), resourceCulture)
  End Function

  Friend Shared Function LocalizedText021() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319824889), resourceCulture)
  End Function

  Friend Shared Function LocalizedText022() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319824886), resourceCulture)
  End Function

  Friend Shared Function LocalizedText023() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319873809), resourceCulture)
  End Function

  Friend Shared Function LocalizedText024() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319824835), resourceCulture)
  End Function

  Friend Shared Function LocalizedText025() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319824848), resourceCulture)
  End Function

  Friend Shared Function LocalizedText026() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319823972), resourceCulture)
  End Function

  Friend Shared Function LocalizedText027() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319824099), resourceCulture)
  End Function

  Friend Shared Function LocalizedText028() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319827441), resourceCulture)
  End Function

  Friend Shared Function LocalizedText029() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319827406), resourceCulture)
  End Function

  Friend Shared Function LocalizedText030() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319827419), resourceCulture)
  End Function

  Friend Shared Function LocalizedText031() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319827415), resourceCulture)
  End Function

  Friend Shared Function LocalizedText032() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319827363), resourceCulture)
  End Function

  Friend Shared Function LocalizedText033() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319827391), resourceCulture)
  End Function

  Friend Shared Function LocalizedText034() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319827339), resourceCulture)
  End Function

  Friend Shared Function LocalizedText035() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319827335), resourceCulture)
  End Function

  Friend Shared Function LocalizedText036() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319827347), resourceCulture)
  End Function

  Friend Shared Function LocalizedText037() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319861739), resourceCulture)
  End Function

  Friend Shared Function LocalizedText038() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319851217), resourceCulture)
  End Function

  Friend Shared Function LocalizedText039() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319878283), resourceCulture)
  End Function

  Friend Shared Function LocalizedText040() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319878293), resourceCulture)
  End Function

  Friend Shared Function LocalizedText041() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319877901), resourceCulture)
  End Function

  Friend Shared Function LocalizedText042() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828591), resourceCulture)
  End Function

  Friend Shared Function LocalizedText043() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319878833), resourceCulture)
  End Function

  Friend Shared Function LocalizedText044() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319863041), resourceCulture)
  End Function

  Friend Shared Function LocalizedText045() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828604), resourceCulture)
  End Function

  Friend Shared Function LocalizedText046() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828552), resourceCulture)
  End Function

  Friend Shared Function LocalizedText047() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828548), resourceCulture)
  End Function

  Friend Shared Function LocalizedText048() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828560), resourceCulture)
  End Function

  Friend Shared Function LocalizedText049() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828524), resourceCulture)
  End Function

  Friend Shared Function LocalizedText050() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828536), resourceCulture)
  End Function

  Friend Shared Function LocalizedText051() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828532), resourceCulture)
  End Function

  Friend Shared Function LocalizedText052() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828480), resourceCulture)
  End Function

  Friend Shared Function LocalizedText053() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319873789), resourceCulture)
  End Function

  Friend Shared Function LocalizedText054() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828508), resourceCulture)
  End Function

  Friend Shared Function LocalizedText055() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319864531), resourceCulture)
  End Function

  Friend Shared Function LocalizedText056() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319864510), resourceCulture)
  End Function

  Friend Shared Function LocalizedText057() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319864459), resourceCulture)
  End Function

  Friend Shared Function LocalizedText058() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319864472), resourceCulture)
  End Function

  Friend Shared Function LocalizedText059() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319864650), resourceCulture)
  End Function

  Friend Shared Function LocalizedText060() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319864647), resourceCulture)
  End Function

  Friend Shared Function LocalizedText061() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319863925), resourceCulture)
  End Function

  Friend Shared Function LocalizedText062() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319863904), resourceCulture)
  End Function

  Friend Shared Function LocalizedText063() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319863874), resourceCulture)
  End Function

  Friend Shared Function LocalizedText064() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828712), resourceCulture)
  End Function

  Friend Shared Function LocalizedText065() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319863831), resourceCulture)
  End Function

  Friend Shared Function LocalizedText066() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319864006), resourceCulture)
  End Function

  Friend Shared Function LocalizedText067() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319864019), resourceCulture)
  End Function

  Friend Shared Function LocalizedText068() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828708), resourceCulture)
  End Function

  Friend Shared Function LocalizedText069() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319864800), resourceCulture)
  End Function

  Friend Shared Function LocalizedText070() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319864828), resourceCulture)
  End Function

  Friend Shared Function LocalizedText071() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319864776), resourceCulture)
  End Function

  Friend Shared Function LocalizedText072() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319863093), resourceCulture)
  End Function

  Friend Shared Function LocalizedText073() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319861790), resourceCulture)
  End Function

  Friend Shared Function LocalizedText074() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319863736), resourceCulture)
  End Function

  Friend Shared Function LocalizedText075() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828720), resourceCulture)
  End Function

  Friend Shared Function LocalizedText076() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319873736), resourceCulture)
  End Function

  Friend Shared Function LocalizedText077() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828684), resourceCulture)
  End Function

  Friend Shared Function LocalizedText078() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828696), resourceCulture)
  End Function

  Friend Shared Function LocalizedText079() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828693), resourceCulture)
  End Function

  Friend Shared Function LocalizedText080() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319869588), resourceCulture)
  End Function

  Friend Shared Function LocalizedText081() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828641), resourceCulture)
  End Function

  Friend Shared Function LocalizedText082() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828669), resourceCulture)
  End Function

  Friend Shared Function LocalizedText083() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828617), resourceCulture)
  End Function

  Friend Shared Function LocalizedText084() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828613), resourceCulture)
  End Function

  Friend Shared Function LocalizedText085() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828625), resourceCulture)
  End Function

  Friend Shared Function LocalizedText086() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828845), resourceCulture)
  End Function

  Friend Shared Function LocalizedText087() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828857), resourceCulture)
  End Function

  Friend Shared Function LocalizedText088() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319873731), resourceCulture)
  End Function

  Friend Shared Function LocalizedText089() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828853), resourceCulture)
  End Function

  Friend Shared Function LocalizedText090() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828801), resourceCulture)
  End Function

  Friend Shared Function LocalizedText091() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828830), resourceCulture)
  End Function

  Friend Shared Function LocalizedText092() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828779), resourceCulture)
  End Function

  Friend Shared Function LocalizedText093() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828775), resourceCulture)
  End Function

  Friend Shared Function LocalizedText094() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828787), resourceCulture)
  End Function

  Friend Shared Function LocalizedText095() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828751), resourceCulture)
  End Function

  Friend Shared Function LocalizedText096() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828763), resourceCulture)
  End Function

  Friend Shared Function LocalizedText097() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319825392), resourceCulture)
  End Function

  Friend Shared Function LocalizedText098() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828759), resourceCulture)
  End Function

  Friend Shared Function LocalizedText099() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828963), resourceCulture)
  End Function

  Friend Shared Function LocalizedText100() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828991), resourceCulture)
  End Function

  Friend Shared Function LocalizedText101() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319825209), resourceCulture)
  End Function

  Friend Shared Function LocalizedText102() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828939), resourceCulture)
  End Function

  Friend Shared Function LocalizedText103() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828935), resourceCulture)
  End Function

  Friend Shared Function LocalizedText104() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828948), resourceCulture)
  End Function

  Friend Shared Function LocalizedText105() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828897), resourceCulture)
  End Function

  Friend Shared Function LocalizedText106() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828926), resourceCulture)
  End Function

  Friend Shared Function LocalizedText107() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828875), resourceCulture)
  End Function

  Friend Shared Function LocalizedText108() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828888), resourceCulture)
  End Function

  Friend Shared Function LocalizedText109() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828885), resourceCulture)
  End Function

  Friend Shared Function LocalizedText110() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828065), resourceCulture)
  End Function

  Friend Shared Function LocalizedText111() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828093), resourceCulture)
  End Function

  Friend Shared Function LocalizedText112() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828041), resourceCulture)
  End Function

  Friend Shared Function LocalizedText113() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828037), resourceCulture)
  End Function

  Friend Shared Function LocalizedText114() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828049), resourceCulture)
  End Function

  Friend Shared Function LocalizedText115() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828013), resourceCulture)
  End Function

  Friend Shared Function LocalizedText116() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828025), resourceCulture)
  End Function

  Friend Shared Function LocalizedText117() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828022), resourceCulture)
  End Function

  Friend Shared Function LocalizedText118() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319827970), resourceCulture)
  End Function

  Friend Shared Function LocalizedText119() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319825204), resourceCulture)
  End Function

  Friend Shared Function LocalizedText120() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319827999), resourceCulture)
  End Function

  Friend Shared Function LocalizedText121() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319877920), resourceCulture)
  End Function

  Friend Shared Function LocalizedText122() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828203), resourceCulture)
  End Function

  Friend Shared Function LocalizedText123() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828216), resourceCulture)
  End Function

  Friend Shared Function LocalizedText124() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828213), resourceCulture)
  End Function

  Friend Shared Function LocalizedText125() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828162), resourceCulture)
  End Function

  Friend Shared Function LocalizedText126() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828190), resourceCulture)
  End Function

  Friend Shared Function LocalizedText127() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828138), resourceCulture)
  End Function

  Friend Shared Function LocalizedText128() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828134), resourceCulture)
  End Function

  Friend Shared Function LocalizedText129() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828146), resourceCulture)
  End Function

  Friend Shared Function LocalizedText130() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319878798), resourceCulture)
  End Function

  Friend Shared Function LocalizedText131() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828110), resourceCulture)
  End Function

  Friend Shared Function LocalizedText132() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828122), resourceCulture)
  End Function

  Friend Shared Function LocalizedText133() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828118), resourceCulture)
  End Function

  Friend Shared Function LocalizedText134() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319825381), resourceCulture)
  End Function

  Friend Shared Function LocalizedText135() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828322), resourceCulture)
  End Function

  Friend Shared Function LocalizedText136() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828350), resourceCulture)
  End Function

  Friend Shared Function LocalizedText137() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828299), resourceCulture)
  End Function

  Friend Shared Function LocalizedText138() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828312), resourceCulture)
  End Function

  Friend Shared Function LocalizedText139() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828309), resourceCulture)
  End Function

  Friend Shared Function LocalizedText140() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319861026), resourceCulture)
  End Function

  Friend Shared Function LocalizedText141() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319861054), resourceCulture)
  End Function

  Friend Shared Function LocalizedText142() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319858197), resourceCulture)
  End Function

  Friend Shared Function LocalizedText143() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319861002), resourceCulture)
  End Function

  Friend Shared Function LocalizedText144() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828257), resourceCulture)
  End Function

  Friend Shared Function LocalizedText145() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828285), resourceCulture)
  End Function

  Friend Shared Function LocalizedText146() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828233), resourceCulture)
  End Function

  Friend Shared Function LocalizedText147() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319863261), resourceCulture)
  End Function

  Friend Shared Function LocalizedText148() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319825369), resourceCulture)
  End Function

  Friend Shared Function LocalizedText149() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319864588), resourceCulture)
  End Function

  Friend Shared Function LocalizedText150() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828229), resourceCulture)
  End Function

  Friend Shared Function LocalizedText151() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828242), resourceCulture)
  End Function

  Friend Shared Function LocalizedText152() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828463), resourceCulture)
  End Function

  Friend Shared Function LocalizedText153() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828476), resourceCulture)
  End Function

  Friend Shared Function LocalizedText154() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828425), resourceCulture)
  End Function

  Friend Shared Function LocalizedText155() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828422), resourceCulture)
  End Function

  Friend Shared Function LocalizedText156() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828435), resourceCulture)
  End Function

  Friend Shared Function LocalizedText157() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828384), resourceCulture)
  End Function

  Friend Shared Function LocalizedText158() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828413), resourceCulture)
  End Function

  Friend Shared Function LocalizedText159() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319864596), resourceCulture)
  End Function

  Friend Shared Function LocalizedText160() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828362), resourceCulture)
  End Function

  Friend Shared Function LocalizedText161() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828359), resourceCulture)
  End Function

  Friend Shared Function LocalizedText162() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319828372), resourceCulture)
  End Function

  Friend Shared Function LocalizedText163() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319829601), resourceCulture)
  End Function

  Friend Shared Function LocalizedText164() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319829630), resourceCulture)
  End Function

  Friend Shared Function LocalizedText165() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319829579), resourceCulture)
  End Function

  Friend Shared Function LocalizedText166() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319829592), resourceCulture)
  End Function

  Friend Shared Function LocalizedText167() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319829589), resourceCulture)
  End Function

  Friend Shared Function LocalizedText168() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319829538), resourceCulture)
  End Function

  Friend Shared Function LocalizedText169() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319864600), resourceCulture)
  End Function

  Friend Shared Function LocalizedText170() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319873638), resourceCulture)
  End Function

  Friend Shared Function LocalizedText171() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319829567), resourceCulture)
  End Function

  Friend Shared Function LocalizedText172() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319869002), resourceCulture)
  End Function

  Friend Shared Function LocalizedText173() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319869575), resourceCulture)
  End Function

  Friend Shared Function LocalizedText174() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319869578), resourceCulture)
  End Function

  Friend Shared Function LocalizedText175() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319868999), resourceCulture)
  End Function

  Friend Shared Function LocalizedText176() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319829516), resourceCulture)
  End Function

  Friend Shared Function LocalizedText177() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319851194), resourceCulture)
  End Function

  Friend Shared Function LocalizedText178() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319851191), resourceCulture)
  End Function

  Friend Shared Function LocalizedText179() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319850278), resourceCulture)
  End Function

  Friend Shared Function LocalizedText180() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319849635), resourceCulture)
  End Function

  Friend Shared Function LocalizedText181() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319849829), resourceCulture)
  End Function

  Friend Shared Function LocalizedText182() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319849807), resourceCulture)
  End Function

  Friend Shared Function LocalizedText183() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319829529), resourceCulture)
  End Function

  Friend Shared Function LocalizedText184() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319829526), resourceCulture)
  End Function

  Friend Shared Function LocalizedText185() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319825356), resourceCulture)
  End Function

  Friend Shared Function LocalizedText186() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319861761), resourceCulture)
  End Function

  Friend Shared Function LocalizedText187() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319861812), resourceCulture)
  End Function

  Friend Shared Function LocalizedText188() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319829731), resourceCulture)
  End Function

  Friend Shared Function LocalizedText189() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319851140), resourceCulture)
  End Function

  Friend Shared Function LocalizedText190() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319852096), resourceCulture)
  End Function

  Friend Shared Function LocalizedText191() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319851860), resourceCulture)
  End Function

  Friend Shared Function LocalizedText192() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319853551), resourceCulture)
  End Function

  Friend Shared Function LocalizedText193() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319854175), resourceCulture)
  End Function

  Friend Shared Function LocalizedText194() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319851181), resourceCulture)
  End Function

  Friend Shared Function LocalizedText195() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319869897), resourceCulture)
  End Function

  Friend Shared Function LocalizedText196() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319869948), resourceCulture)
  End Function

  Friend Shared Function LocalizedText197() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319877949), resourceCulture)
  End Function

  Friend Shared Function LocalizedText198() As String
    Return GetResourceManager().GetString(CallerValidator.DecryptString(319861627), resourceCulture)
  End Function
End Class
