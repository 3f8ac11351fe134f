''' <summary>
''' Pairs a region's display name with its list of place names. Both are stored exactly as passed
''' in.
''' </summary>
Public Class areaGrp
	Sub New(ByVal name As String, ByVal areas() As String)
		Me.name = name
		Me.areas = areas
	End Sub
	Public name As String
	Public areas() As String
End Class

Public Class areaMan

	''' <summary>
	''' Builds the fixed table of 31 regions. Each region's array index is the byte index that
	''' areaEditForm checkboxes and the callers' index arrays refer to, so reordering the entries
	''' changes what every saved index means.
	''' </summary>
	Sub New()
		Dim areaGrps(30) As areaGrp
		' New String(17) declares an upper bound of 17, which is 18 elements. With explicit
		' bounds, the initializer must supply exactly that many items or the code will not
		' compile.
		areaGrps(0) = New areaGrp("北京", New String(17) {"东城", "西城", "崇文", "宣武", "朝阳", "丰台", "石景山", "海淀", "门头沟", "房山", "通州", "顺义", "昌平", "大兴", "怀柔", "平谷", "密云县", "延庆县"})
		areaGrps(1) = New areaGrp("上海", New String(18) {"黄浦", "卢湾", "徐汇", "长宁", "静安", "普陀", "闸北", "虹口", "杨浦", "闵行", "宝山", "嘉定", "浦东新", "金山", "松江", "青浦", "南汇", "奉贤", "崇明县"})
		areaGrps(2) = New areaGrp("天津", New String(17) {"和平", "河东", "河西", "南开", "河北", "红桥", "塘沽", "汉沽", "大港", "东丽", "西青", "津南", "北辰", "武清", "宝坻", "宁河县", "静海县", "蓟县"})
		areaGrps(3) = New areaGrp("重庆", New String(39) {"万州", "涪陵", "渝中", "大渡口", "江北", "沙坪坝", "九龙坡", "南岸", "北碚", "万盛", "双桥", "渝北", "巴南", "黔江", "长寿", "江津", "合川", "永川", "南川", "綦江县", "潼南县", "铜梁县", "大足县", "荣昌县", "璧山县", "梁平县", "城口县", "丰都县", "垫江县", "武隆县", "忠县", "开县", "云阳县", "奉节县", "巫山县", "巫溪县", "石柱土家族", "秀山土家族苗族", "酉阳土家族苗族", "彭水苗族土家族"})
		areaGrps(4) = New areaGrp("黑龙江", New String(12) {"哈尔滨", "齐齐哈尔", "鸡西", "鹤岗", "双鸭山", "大庆", "伊春", "佳木斯", "七台河", "牡丹江", "黑河", "绥化", "大兴安岭"})
		areaGrps(5) = New areaGrp("吉林", New String(8) {"长春", "吉林", "四平", "辽源", "通化", "白山", "松原", "白城", "延边朝鲜族"})
		areaGrps(6) = New areaGrp("辽宁", New String(13) {"沈阳", "大连", "鞍山", "抚顺", "本溪", "丹东", "锦州", "营口", "阜新", "辽阳", "盘锦", "铁岭", "朝阳", "葫芦岛"})
		areaGrps(7) = New areaGrp("山东", New String(16) {"济南", "青岛", "淄博", "枣庄", "东营", "烟台", "潍坊", "济宁", "泰安", "威海", "日照", "莱芜", "临沂", "德州", "聊城", "滨州", "菏泽"})
		areaGrps(8) = New areaGrp("山西", New String(10) {"太原", "大同", "阳泉", "长治", "晋城", "朔州", "晋中", "运城", "忻州", "临汾", "吕梁"})
		areaGrps(9) = New areaGrp("陕西", New String(9) {"西安", "铜川", "宝鸡", "咸阳", "渭南", "延安", "汉中", "榆林", "安康", "商洛"})
		areaGrps(10) = New areaGrp("河北", New String(10) {"石家庄", "唐山", "秦皇岛", "邯郸", "邢台", "保定", "张家口", "承德", "沧州", "廊坊", "衡水"})
		areaGrps(11) = New areaGrp("河南", New String(17) {"郑州", "开封", "洛阳", "平顶山", "安阳", "鹤壁", "新乡", "焦作", "济源", "濮阳", "许昌", "漯河", "三门峡", "南阳", "商丘", "信阳", "周口", "驻马店"})
		areaGrps(12) = New areaGrp("湖北", New String(16) {"武汉", "黄石", "十堰", "宜昌", "襄樊", "鄂州", "荆门", "孝感", "荆州", "黄冈", "咸宁", "随州", "恩施土家族苗族", "仙桃", "潜江", "天门", "神农架林"})
		areaGrps(13) = New areaGrp("湖南", New String(13) {"长沙", "株洲", "湘潭", "衡阳", "邵阳", "岳阳", "常德", "张家界", "益阳", "郴州", "永州", "怀化", "娄底", "湘西土家族苗族"})
		areaGrps(14) = New areaGrp("海南", New String(17) {"海口", "三亚", "五指山", "琼海", "儋州", "文昌", "万宁", "东方", "定安县", "屯昌县", "澄迈县", "临高县", "白沙黎族", "昌江黎族", "乐东黎族", "陵水黎族", "保亭黎族苗族", "琼中黎族苗族"})
		areaGrps(15) = New areaGrp("江苏", New String(12) {"南京", "无锡", "徐州", "常州", "苏州", "南通", "连云港", "淮安", "盐城", "扬州", "镇江", "泰州", "宿迁"})
		areaGrps(16) = New areaGrp("江西", New String(10) {"南昌", "景德镇", "萍乡", "九江", "新余", "鹰潭", "赣州", "吉安", "宜春", "抚州", "上饶"})
		areaGrps(17) = New areaGrp("广东", New String(38) {"广州", "天河", "越秀", "白云", "海珠", "黄埔", "荔湾", "番禺", "花都", "南沙", "罗岗", "增城", "从化", "罗湖", "福田", "南山", "宝安", "龙岗", "盐田区", "韶关", "深圳", "珠海", "汕头", "佛山", "江门", "湛江", "茂名", "肇庆", "惠州", "梅州", "汕尾", "河源", "阳江", "清远", "东莞", "中山", "潮州", "揭阳", "云浮"})
		areaGrps(18) = New areaGrp("广西", New String(13) {"南宁", "柳州", "桂林", "梧州", "北海", "防城港", "钦州", "贵港", "玉林", "百色", "贺州", "河池", "来宾", "崇左"})
		areaGrps(19) = New areaGrp("云南", New String(15) {"昆明", "曲靖", "玉溪", "保山", "昭通", "丽江", "思茅", "临沧", "楚雄彝族", "红河哈尼族彝族", "文山壮族苗族", "西双版纳傣族", "大理白族", "德宏傣族景颇族", "怒江傈僳族", "迪庆藏族"})
		areaGrps(20) = New areaGrp("贵州", New String(8) {"贵阳", "六盘水", "遵义", "安顺", "铜仁", "黔西南布依族苗族", "毕节", "黔东南苗族侗族", "黔南布依族苗族"})
		areaGrps(21) = New areaGrp("四川", New String(20) {"成都", "自贡", "攀枝花", "泸州", "德阳", "绵阳", "广元", "遂宁", "内江", "乐山", "南充", "眉山", "宜宾", "广安", "达州", "雅安", "巴中", "资阳", "阿坝藏族羌族", "甘孜藏族", "凉山彝族"})
		areaGrps(22) = New areaGrp("内蒙古", New String(11) {"呼和浩特", "包头", "乌海", "赤峰", "通辽", "鄂尔多斯", "呼伦贝尔", "巴彦淖尔", "乌兰察布", "兴安盟", "锡林郭勒盟", "阿拉善盟"})
		areaGrps(23) = New areaGrp("宁夏", New String(4) {"银川", "石嘴山", "吴忠", "固原", "中卫"})
		areaGrps(24) = New areaGrp("甘肃", New String(13) {"兰州", "嘉峪关", "金昌", "白银", "天水", "武威", "张掖", "平凉", "酒泉", "庆阳", "定西", "陇南", "临夏回族", "甘南藏族"})
		areaGrps(25) = New areaGrp("安徽", New String(16) {"合肥", "芜湖", "蚌埠", "淮南", "马鞍山", "淮北", "铜陵", "安庆", "黄山", "滁州", "阜阳", "宿州", "巢湖", "六安", "亳州", "池州", "宣城"})
		areaGrps(26) = New areaGrp("浙江", New String(10) {"杭州", "宁波", "温州", "嘉兴", "湖州", "绍兴", "金华", "衢州", "舟山", "台州", "丽水"})
		areaGrps(27) = New areaGrp("福建", New String(8) {"福州", "厦门", "莆田", "三明", "泉州", "漳州", "南平", "龙岩", "宁德"})
		areaGrps(28) = New areaGrp("台湾", New String(6) {"台北", "高雄", "基隆", "台中", "台南", "新竹", "嘉义"})
		areaGrps(29) = New areaGrp("香港", New String(17) {"中西", "湾仔", "东", "南", "油尖旺", "深水埗", "九龙城", "黄大仙", "观塘", "荃湾", "葵青", "沙田", "西贡", "大埔", "北区", "元朗", "屯门", "离岛"})
		areaGrps(30) = New areaGrp("澳门", New String(0) {"澳门"})
		' The table is published to the field only after all 31 slots are filled.
		Me.areaGrps = areaGrps
	End Sub
	Public areaGrps() As areaGrp

	''' <summary>
	''' Adds up the place-name counts of the chosen regions. For example, indices {0, 30} give 18 +
	''' 1 = 19. A repeated index is counted again, an empty array returns 0, and an index above 30
	''' throws IndexOutOfRangeException.
	''' </summary>
	Function getAreaStrsLength(ByVal areaGrpIndexs() As Byte) As Integer
		Dim i As Integer
		Dim areaGrpIndex As Integer
		Dim length As Integer
		For i = 0 To areaGrpIndexs.Length - 1
			areaGrpIndex = areaGrpIndexs(i)
			length = length + areaGrps(areaGrpIndex).areas.Length
		Next i
		Return length
	End Function
	''' <summary>
	''' Starts from an empty array and folds each chosen region's place names into the running
	''' result through publicFunction.strsAddStrs. An empty index array returns the empty array
	''' unchanged, and an index above 30 throws before any merging.
	''' </summary>
	Function getAreaStrs(ByVal areaGrpIndexs() As Byte) As String()
		Dim areaStrs(-1) As String
		Dim areas() As String
		Dim i As Integer, areaGrpIndex As Byte
		For i = 0 To areaGrpIndexs.Length - 1
			areaGrpIndex = areaGrpIndexs(i)
			areas = areaGrps(areaGrpIndex).areas
			areaStrs = publicFunction.strsAddStrs(areas, areaStrs)
		Next i
		Return areaStrs
	End Function

	''' <summary>
	''' Returns 0 through 30, one entry per region, which selects every region. Passing this to
	''' setAreas checks every box, the same state addAreas creates.
	''' </summary>
	Function makeDefaultAreaIndexs() As Byte()
		Dim areaIndexs(areaGrps.Length - 1) As Byte
		Dim i As Byte
		' i is a Byte, which holds every index of the 31-entry table.
		For i = 0 To areaGrps.Length - 1
			areaIndexs(i) = i
		Next i
		Return areaIndexs
	End Function

End Class
