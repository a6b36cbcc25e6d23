Partial Public Class RptMT2201_Out
    Inherits DataDynamics.ActiveReports.ActiveReport
	Public Sub New()
		Me.InitializeReport
	End Sub
	Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
	Private WithEvents GrpHTENPO As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
	Private WithEvents GrpFTENPO As DataDynamics.ActiveReports.GroupFooter
	Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private lblH19 As DataDynamics.ActiveReports.Label
    Private lblH20 As DataDynamics.ActiveReports.Label
    Private lblH18 As DataDynamics.ActiveReports.Label
    Private lblH17 As DataDynamics.ActiveReports.Label
    Private lblH16 As DataDynamics.ActiveReports.Label
    Private lblH15 As DataDynamics.ActiveReports.Label
    Private lblH4 As DataDynamics.ActiveReports.Label
    Private lblH5 As DataDynamics.ActiveReports.Label
    Private lblH6 As DataDynamics.ActiveReports.Label
    Private lblH7 As DataDynamics.ActiveReports.Label
    Private lblH8 As DataDynamics.ActiveReports.Label
    Private lblH9 As DataDynamics.ActiveReports.Label
    Private lblH10 As DataDynamics.ActiveReports.Label
    Private lblH11 As DataDynamics.ActiveReports.Label
    Private lblH12 As DataDynamics.ActiveReports.Label
    Private lblH13 As DataDynamics.ActiveReports.Label
    Private lblH14 As DataDynamics.ActiveReports.Label
    Private lblH3 As DataDynamics.ActiveReports.Label
    Private lblH2 As DataDynamics.ActiveReports.Label
    Private lblH1 As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private Label19 As DataDynamics.ActiveReports.Label
    Private lblH_TENPO_CD As DataDynamics.ActiveReports.Label
    Private lblH_TENPO_NM As DataDynamics.ActiveReports.Label
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    Private lbl1Kara As DataDynamics.ActiveReports.Label
    Private lbl2Kara As DataDynamics.ActiveReports.Label
    Private lbl4Kara As DataDynamics.ActiveReports.Label
    Private lbl3Kara As DataDynamics.ActiveReports.Label
    Private lbl1From As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5Kara As DataDynamics.ActiveReports.Label
    Private lbl6Kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7Kara As DataDynamics.ActiveReports.Label
    Private lbl8Kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9Kara As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl10Kara As DataDynamics.ActiveReports.Label
    Private LineHead As DataDynamics.ActiveReports.Line
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private lbl13 As DataDynamics.ActiveReports.Label
    Private lblTENKI As DataDynamics.ActiveReports.Label
	Private txtD_KOSU As DataDynamics.ActiveReports.TextBox
	Private txtD_KINGAKU As DataDynamics.ActiveReports.TextBox
	Private txtD_KOUSEI As DataDynamics.ActiveReports.TextBox
	Private txtD_ZENNEN As DataDynamics.ActiveReports.TextBox
	Private txtW_KOSU As DataDynamics.ActiveReports.TextBox
	Private txtW_KINGAKU As DataDynamics.ActiveReports.TextBox
	Private txtW_KOUSEI As DataDynamics.ActiveReports.TextBox
	Private txtW_ZENNEN As DataDynamics.ActiveReports.TextBox
	Private txtM_KOSU As DataDynamics.ActiveReports.TextBox
	Private txtM_KINGAKU As DataDynamics.ActiveReports.TextBox
	Private txtM_KOUSEI As DataDynamics.ActiveReports.TextBox
	Private txtM_ZENNEN As DataDynamics.ActiveReports.TextBox
	Private txtCLASS_CD As DataDynamics.ActiveReports.TextBox
	Private txtCLASS_NM As DataDynamics.ActiveReports.TextBox
	Private txtBUNRI_KEY As DataDynamics.ActiveReports.TextBox
	Private txtDBNRI_KEY As DataDynamics.ActiveReports.TextBox
	Private txtTENPO_KEY As DataDynamics.ActiveReports.TextBox
	Private txtZD_KINGAKU As DataDynamics.ActiveReports.TextBox
	Private txtZW_KINGAKU As DataDynamics.ActiveReports.TextBox
	Private txtZM_KINGAKU As DataDynamics.ActiveReports.TextBox
	Private txtTENPO_M_ZENNEN As DataDynamics.ActiveReports.TextBox
	Private txtTENPO_M_KOUSEI As DataDynamics.ActiveReports.TextBox
	Private txtTENPO_M_KINGAKU As DataDynamics.ActiveReports.TextBox
	Private txtTENPO_M_KOSU As DataDynamics.ActiveReports.TextBox
	Private txtTENPO_W_ZENNEN As DataDynamics.ActiveReports.TextBox
	Private txtTENPO_W_KOUSEI As DataDynamics.ActiveReports.TextBox
	Private txtTENPO_W_KINGAKU As DataDynamics.ActiveReports.TextBox
	Private txtTENPO_W_KOSU As DataDynamics.ActiveReports.TextBox
	Private txtTENPO_D_ZENNEN As DataDynamics.ActiveReports.TextBox
	Private txtTENPO_D_KOUSEI As DataDynamics.ActiveReports.TextBox
	Private txtTENPO_D_KINGAKU As DataDynamics.ActiveReports.TextBox
	Private txtTENPO_D_KOSU As DataDynamics.ActiveReports.TextBox
	Private txtTENPO_CD As DataDynamics.ActiveReports.TextBox
	Private txtTENPO_NM As DataDynamics.ActiveReports.TextBox
	Private TextBox1 As DataDynamics.ActiveReports.TextBox
	Private Line2 As DataDynamics.ActiveReports.Line
	Private txtTENPO_ZD_KINGAKU As DataDynamics.ActiveReports.TextBox
	Private txtTENPO_ZW_KINGAKU As DataDynamics.ActiveReports.TextBox
	Private txtTENPO_ZM_KINGAKU As DataDynamics.ActiveReports.TextBox
	Public Sub InitializeReport()
        Me.LoadLayout(Me.GetType, "MT2201.RptMT2201_Out.rpx")
		Me.PageHeader = CType(Me.Sections("PageHeader"),DataDynamics.ActiveReports.PageHeader)
		Me.GrpHTENPO = CType(Me.Sections("GrpHTENPO"),DataDynamics.ActiveReports.GroupHeader)
		Me.Detail = CType(Me.Sections("Detail"),DataDynamics.ActiveReports.Detail)
		Me.GrpFTENPO = CType(Me.Sections("GrpFTENPO"),DataDynamics.ActiveReports.GroupFooter)
		Me.PageFooter = CType(Me.Sections("PageFooter"),DataDynamics.ActiveReports.PageFooter)
        Me.txtHead = CType(Me.PageHeader.Controls(0),DataDynamics.ActiveReports.TextBox)
        Me.Label1 = CType(Me.PageHeader.Controls(1),DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.PageHeader.Controls(2),DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.PageHeader.Controls(3),DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.PageHeader.Controls(4),DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.PageHeader.Controls(5),DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.PageHeader.Controls(6),DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.PageHeader.Controls(7),DataDynamics.ActiveReports.Label)
        Me.txtPage = CType(Me.PageHeader.Controls(8),DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(9),DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.PageHeader.Controls(10),DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.PageHeader.Controls(11),DataDynamics.ActiveReports.Label)
        Me.lblH19 = CType(Me.GrpHTENPO.Controls(0),DataDynamics.ActiveReports.Label)
        Me.lblH20 = CType(Me.GrpHTENPO.Controls(1),DataDynamics.ActiveReports.Label)
        Me.lblH18 = CType(Me.GrpHTENPO.Controls(2),DataDynamics.ActiveReports.Label)
        Me.lblH17 = CType(Me.GrpHTENPO.Controls(3),DataDynamics.ActiveReports.Label)
        Me.lblH16 = CType(Me.GrpHTENPO.Controls(4),DataDynamics.ActiveReports.Label)
        Me.lblH15 = CType(Me.GrpHTENPO.Controls(5),DataDynamics.ActiveReports.Label)
        Me.lblH4 = CType(Me.GrpHTENPO.Controls(6),DataDynamics.ActiveReports.Label)
        Me.lblH5 = CType(Me.GrpHTENPO.Controls(7),DataDynamics.ActiveReports.Label)
        Me.lblH6 = CType(Me.GrpHTENPO.Controls(8),DataDynamics.ActiveReports.Label)
        Me.lblH7 = CType(Me.GrpHTENPO.Controls(9),DataDynamics.ActiveReports.Label)
        Me.lblH8 = CType(Me.GrpHTENPO.Controls(10),DataDynamics.ActiveReports.Label)
        Me.lblH9 = CType(Me.GrpHTENPO.Controls(11),DataDynamics.ActiveReports.Label)
        Me.lblH10 = CType(Me.GrpHTENPO.Controls(12),DataDynamics.ActiveReports.Label)
        Me.lblH11 = CType(Me.GrpHTENPO.Controls(13),DataDynamics.ActiveReports.Label)
        Me.lblH12 = CType(Me.GrpHTENPO.Controls(14),DataDynamics.ActiveReports.Label)
        Me.lblH13 = CType(Me.GrpHTENPO.Controls(15),DataDynamics.ActiveReports.Label)
        Me.lblH14 = CType(Me.GrpHTENPO.Controls(16),DataDynamics.ActiveReports.Label)
        Me.lblH3 = CType(Me.GrpHTENPO.Controls(17),DataDynamics.ActiveReports.Label)
        Me.lblH2 = CType(Me.GrpHTENPO.Controls(18),DataDynamics.ActiveReports.Label)
        Me.lblH1 = CType(Me.GrpHTENPO.Controls(19),DataDynamics.ActiveReports.Label)
        Me.Line1 = CType(Me.GrpHTENPO.Controls(20),DataDynamics.ActiveReports.Line)
        Me.Label19 = CType(Me.GrpHTENPO.Controls(21),DataDynamics.ActiveReports.Label)
        Me.lblH_TENPO_CD = CType(Me.GrpHTENPO.Controls(22),DataDynamics.ActiveReports.Label)
        Me.lblH_TENPO_NM = CType(Me.GrpHTENPO.Controls(23),DataDynamics.ActiveReports.Label)
        Me.lbl1 = CType(Me.GrpHTENPO.Controls(24),DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.GrpHTENPO.Controls(25),DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.GrpHTENPO.Controls(26),DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.GrpHTENPO.Controls(27),DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.GrpHTENPO.Controls(28),DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.GrpHTENPO.Controls(29),DataDynamics.ActiveReports.Label)
        Me.lbl1Kara = CType(Me.GrpHTENPO.Controls(30),DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.GrpHTENPO.Controls(31),DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.GrpHTENPO.Controls(32),DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.GrpHTENPO.Controls(33),DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.GrpHTENPO.Controls(34),DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.GrpHTENPO.Controls(35),DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.GrpHTENPO.Controls(36),DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.GrpHTENPO.Controls(37),DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.GrpHTENPO.Controls(38),DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.GrpHTENPO.Controls(39),DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.GrpHTENPO.Controls(40),DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.GrpHTENPO.Controls(41),DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.GrpHTENPO.Controls(42),DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.GrpHTENPO.Controls(43),DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.GrpHTENPO.Controls(44),DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.GrpHTENPO.Controls(45),DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.GrpHTENPO.Controls(46),DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.GrpHTENPO.Controls(47),DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.GrpHTENPO.Controls(48),DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.GrpHTENPO.Controls(49),DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.GrpHTENPO.Controls(50),DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.GrpHTENPO.Controls(51),DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.GrpHTENPO.Controls(52),DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.GrpHTENPO.Controls(53),DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.GrpHTENPO.Controls(54),DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.GrpHTENPO.Controls(55),DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.GrpHTENPO.Controls(56),DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.GrpHTENPO.Controls(57),DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.GrpHTENPO.Controls(58),DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.GrpHTENPO.Controls(59),DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.GrpHTENPO.Controls(60),DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.GrpHTENPO.Controls(61),DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.GrpHTENPO.Controls(62),DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.GrpHTENPO.Controls(63),DataDynamics.ActiveReports.Label)
        Me.LineHead = CType(Me.GrpHTENPO.Controls(64),DataDynamics.ActiveReports.Line)
        Me.lbl12 = CType(Me.GrpHTENPO.Controls(65),DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.GrpHTENPO.Controls(66),DataDynamics.ActiveReports.Label)
        Me.lbl13 = CType(Me.GrpHTENPO.Controls(67),DataDynamics.ActiveReports.Label)
        Me.lblTENKI = CType(Me.GrpHTENPO.Controls(68),DataDynamics.ActiveReports.Label)
        Me.txtD_KOSU = CType(Me.Detail.Controls(0),DataDynamics.ActiveReports.TextBox)
        Me.txtD_KINGAKU = CType(Me.Detail.Controls(1),DataDynamics.ActiveReports.TextBox)
        Me.txtD_KOUSEI = CType(Me.Detail.Controls(2),DataDynamics.ActiveReports.TextBox)
        Me.txtD_ZENNEN = CType(Me.Detail.Controls(3),DataDynamics.ActiveReports.TextBox)
        Me.txtW_KOSU = CType(Me.Detail.Controls(4),DataDynamics.ActiveReports.TextBox)
        Me.txtW_KINGAKU = CType(Me.Detail.Controls(5),DataDynamics.ActiveReports.TextBox)
        Me.txtW_KOUSEI = CType(Me.Detail.Controls(6),DataDynamics.ActiveReports.TextBox)
        Me.txtW_ZENNEN = CType(Me.Detail.Controls(7),DataDynamics.ActiveReports.TextBox)
        Me.txtM_KOSU = CType(Me.Detail.Controls(8),DataDynamics.ActiveReports.TextBox)
        Me.txtM_KINGAKU = CType(Me.Detail.Controls(9),DataDynamics.ActiveReports.TextBox)
        Me.txtM_KOUSEI = CType(Me.Detail.Controls(10),DataDynamics.ActiveReports.TextBox)
        Me.txtM_ZENNEN = CType(Me.Detail.Controls(11),DataDynamics.ActiveReports.TextBox)
        Me.txtCLASS_CD = CType(Me.Detail.Controls(12),DataDynamics.ActiveReports.TextBox)
        Me.txtCLASS_NM = CType(Me.Detail.Controls(13),DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_KEY = CType(Me.Detail.Controls(14),DataDynamics.ActiveReports.TextBox)
        Me.txtDBNRI_KEY = CType(Me.Detail.Controls(15),DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KEY = CType(Me.Detail.Controls(16),DataDynamics.ActiveReports.TextBox)
        Me.txtZD_KINGAKU = CType(Me.Detail.Controls(17),DataDynamics.ActiveReports.TextBox)
        Me.txtZW_KINGAKU = CType(Me.Detail.Controls(18),DataDynamics.ActiveReports.TextBox)
        Me.txtZM_KINGAKU = CType(Me.Detail.Controls(19),DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_M_ZENNEN = CType(Me.GrpFTENPO.Controls(0),DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_M_KOUSEI = CType(Me.GrpFTENPO.Controls(1),DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_M_KINGAKU = CType(Me.GrpFTENPO.Controls(2),DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_M_KOSU = CType(Me.GrpFTENPO.Controls(3),DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_W_ZENNEN = CType(Me.GrpFTENPO.Controls(4),DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_W_KOUSEI = CType(Me.GrpFTENPO.Controls(5),DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_W_KINGAKU = CType(Me.GrpFTENPO.Controls(6),DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_W_KOSU = CType(Me.GrpFTENPO.Controls(7),DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_D_ZENNEN = CType(Me.GrpFTENPO.Controls(8),DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_D_KOUSEI = CType(Me.GrpFTENPO.Controls(9),DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_D_KINGAKU = CType(Me.GrpFTENPO.Controls(10),DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_D_KOSU = CType(Me.GrpFTENPO.Controls(11),DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_CD = CType(Me.GrpFTENPO.Controls(12),DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_NM = CType(Me.GrpFTENPO.Controls(13),DataDynamics.ActiveReports.TextBox)
        Me.TextBox1 = CType(Me.GrpFTENPO.Controls(14),DataDynamics.ActiveReports.TextBox)
        Me.Line2 = CType(Me.GrpFTENPO.Controls(15),DataDynamics.ActiveReports.Line)
        Me.txtTENPO_ZD_KINGAKU = CType(Me.GrpFTENPO.Controls(16),DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_ZW_KINGAKU = CType(Me.GrpFTENPO.Controls(17),DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_ZM_KINGAKU = CType(Me.GrpFTENPO.Controls(18),DataDynamics.ActiveReports.TextBox)
	End Sub

End Class
