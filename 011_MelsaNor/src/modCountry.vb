Option Strict Off
Option Explicit On
Imports MelsaNor.ModFileIO
Module modCountry

	''' <summary>
	''' Shared record for one contact. A module member has a single instance, so every caller reads
	''' and sets the same copy.
	''' </summary>
	Public propInfo As INFOPROPERTIES
	''' <summary>
	''' Shared record for one category, held the same way as propInfo.
	''' </summary>
	Public propCat As CATPROPERTIES
	''' <summary>
	''' One contact entry. Every field is a String, dwCountry included, so a country is held as its
	''' name text.
	''' </summary>
	Public Structure INFOPROPERTIES
		Dim szId As String
		Dim szName As String
		Dim szCategory As String
		Dim dwCountry As String
		Dim szTelNo1 As String
		Dim szExt1 As String
		Dim szTelNo2 As String
		Dim szExt2 As String
		Dim szMobile As String
		Dim szFaxNo As String
		Dim szAddr As String
		Dim szMail As String
		Dim szDesignation As String
		Dim szCompany As String
		Dim szNotes As String
	End Structure

	''' <summary>
	''' One category entry. dwIcon is the only numeric field.
	''' </summary>
	Public Structure CATPROPERTIES
		Dim szId As String
		Dim szName As String
		Dim dwIcon As Integer
	End Structure

	''' <summary>
	''' Same fields in the same order as INFOPROPERTIES, but a separate type. A value of one cannot
	''' be assigned to the other, and a field added to one is not added to the other.
	''' </summary>
	Public Structure INFOPROPERTIES1
		Dim szId As String
		Dim szName As String
		Dim szCategory As String
		Dim dwCountry As String
		Dim szTelNo1 As String
		Dim szExt1 As String
		Dim szTelNo2 As String
		Dim szExt2 As String
		Dim szMobile As String
		Dim szFaxNo As String
		Dim szAddr As String
		Dim szMail As String
		Dim szDesignation As String
		Dim szCompany As String
		Dim szNotes As String
	End Structure

	Function TrimQuotes(ByVal szString As String) As String
		If Len(szString) > 0 Then
			TrimQuotes = Mid(szString, 1, Len(szString))
		End If
	End Function

	''' <summary>
	''' Writes the fixed country list as plain text, one name per line, in alphabetical order.
	''' Inserting a name moves every later name down one line, so anything that relies on a name's
	''' line position shifts with it.
	''' </summary>
	Public Sub WriteCountryFile(ByVal szPath As String)
		' False turns off appending: an existing file is truncated and rewritten, and a missing
		' file is created. A missing folder makes the constructor throw. Text is written as UTF-8.
		Dim KeyFile As New IO.StreamWriter(szPath, False)
		KeyFile.WriteLine("Afghanistan")
		KeyFile.WriteLine("Albania")
		KeyFile.WriteLine("Algeria")
		' Names can carry a parenthesised owner such as "(US)", an "&" or a comma. A reader has to
		' take each whole line as one name and not split on those characters.
		KeyFile.WriteLine("American Samoa (US)")
		KeyFile.WriteLine("Andorra")
		KeyFile.WriteLine("Angola")
		KeyFile.WriteLine("Antigua & Barbuda")
		KeyFile.WriteLine("Argentina")
		KeyFile.WriteLine("Armenia")
		KeyFile.WriteLine("Aruba")
		KeyFile.WriteLine("Australia")
		KeyFile.WriteLine("Austria")
		KeyFile.WriteLine("Azerbaijan")
		KeyFile.WriteLine("Bahamas")
		KeyFile.WriteLine("Bahrain")
		KeyFile.WriteLine("Bangladesh")
		KeyFile.WriteLine("Barbados")
		KeyFile.WriteLine("Belarus")
		KeyFile.WriteLine("Belgium")
		KeyFile.WriteLine("Belize")
		KeyFile.WriteLine("Benin")
		KeyFile.WriteLine("Bermuda(Islands)")
		KeyFile.WriteLine("Bhutan")
		KeyFile.WriteLine("Bolivia")
		KeyFile.WriteLine("Bosnia & Herzegovina")
		KeyFile.WriteLine("Botswana")
		KeyFile.WriteLine("Bouvet(Island)")
		KeyFile.WriteLine("Brazil")
		KeyFile.WriteLine("Brunei")
		KeyFile.WriteLine("Bulgaria")
		KeyFile.WriteLine("Burkina(Faso)")
		KeyFile.WriteLine("Burundi")
		KeyFile.WriteLine("Cambodia")
		KeyFile.WriteLine("Cameroon")
		KeyFile.WriteLine("Canada")
		KeyFile.WriteLine("Cape Verde")
		KeyFile.WriteLine("Cayman Islands (UK)")
		KeyFile.WriteLine("Central African Republic")
		KeyFile.WriteLine("Chad")
		KeyFile.WriteLine("Chile")
		KeyFile.WriteLine("China")
		KeyFile.WriteLine("Colombia")
		KeyFile.WriteLine("Comoros")
		KeyFile.WriteLine("Congo")
		KeyFile.WriteLine("Congo, Democratic Rep. of the")
		KeyFile.WriteLine("Cook Islands (NZ)")
		KeyFile.WriteLine("Costa Rica")
		KeyFile.WriteLine("Cote D'Ivoire")
		KeyFile.WriteLine("Croatia")
		KeyFile.WriteLine("Cuba")
		KeyFile.WriteLine("Cyprus")
		KeyFile.WriteLine("Czech Republic")
		KeyFile.WriteLine("Denmark")
		KeyFile.WriteLine("Djibouti")
		KeyFile.WriteLine("Dominica")
		KeyFile.WriteLine("Dominican Republic")
		KeyFile.WriteLine("East Timor")
		KeyFile.WriteLine("Ecuador")
		KeyFile.WriteLine("Egypt")
		KeyFile.WriteLine("El Salvador")
		KeyFile.WriteLine("Equatorial Guinea")
		KeyFile.WriteLine("Eritrea")
		KeyFile.WriteLine("Estonia")
		KeyFile.WriteLine("Ethiopia")
		KeyFile.WriteLine("Falkland Islands (UK)")
		KeyFile.WriteLine("Fiji Islands")
		KeyFile.WriteLine("Finland")
		KeyFile.WriteLine("France")
		KeyFile.WriteLine("French Guiana (France)")
		KeyFile.WriteLine("Gabon")
		KeyFile.WriteLine("Gambia")
		KeyFile.WriteLine("Georgia")
		KeyFile.WriteLine("Germany")
		KeyFile.WriteLine("Ghana")
		KeyFile.WriteLine("Gibraltar (UK)")
		KeyFile.WriteLine("Greece")
		KeyFile.WriteLine("Greenland (Denmark)")
		KeyFile.WriteLine("Grenada")
		KeyFile.WriteLine("Guam (US)")
		KeyFile.WriteLine("Guatemala")
		KeyFile.WriteLine("Guinea")
		KeyFile.WriteLine("Guinea-Bissau")
		KeyFile.WriteLine("Guyana")
		KeyFile.WriteLine("Haiti")
		KeyFile.WriteLine("Honduras")
		KeyFile.WriteLine("Hungary")
		KeyFile.WriteLine("Iceland")
		KeyFile.WriteLine("India")
		KeyFile.WriteLine("Indonesia")
		KeyFile.WriteLine("Iran")
		KeyFile.WriteLine("Iraq")
		KeyFile.WriteLine("Ireland")
		KeyFile.WriteLine("Israel")
		KeyFile.WriteLine("Italy")
		KeyFile.WriteLine("Jamaica")
		KeyFile.WriteLine("Japan")
		KeyFile.WriteLine("Jordan")
		KeyFile.WriteLine("Kazakhstan")
		KeyFile.WriteLine("Kenya")
		KeyFile.WriteLine("Kiribati")
		KeyFile.WriteLine("Kuwait")
		KeyFile.WriteLine("Kyrgyzstan")
		KeyFile.WriteLine("Laos")
		KeyFile.WriteLine("Latvia")
		KeyFile.WriteLine("Lebanon")
		KeyFile.WriteLine("Lesotho")
		KeyFile.WriteLine("Liberia")
		KeyFile.WriteLine("Libya")
		KeyFile.WriteLine("Liechtenstein")
		KeyFile.WriteLine("Lithuania")
		KeyFile.WriteLine("Luxembourg")
		KeyFile.WriteLine("Macedonia")
		KeyFile.WriteLine("Madagascar")
		KeyFile.WriteLine("Malawi")
		KeyFile.WriteLine("Malaysia")
		KeyFile.WriteLine("Maldives")
		KeyFile.WriteLine("Mali")
		KeyFile.WriteLine("Malta")
		KeyFile.WriteLine("Marshall Islands")
		KeyFile.WriteLine("Mauritania")
		KeyFile.WriteLine("Mauritius")
		KeyFile.WriteLine("Mexico")
		KeyFile.WriteLine("Micronesia")
		KeyFile.WriteLine("Moldova")
		KeyFile.WriteLine("Monaco")
		KeyFile.WriteLine("Mongolia")
		KeyFile.WriteLine("Morocco")
		KeyFile.WriteLine("Mozambique")
		KeyFile.WriteLine("Myanmar")
		KeyFile.WriteLine("Namibia")
		KeyFile.WriteLine("Nauru")
		KeyFile.WriteLine("Nepal")
		KeyFile.WriteLine("Netherlands")
		KeyFile.WriteLine("Netherlands Antilles")
		KeyFile.WriteLine("New Zealand")
		KeyFile.WriteLine("Nicaragua")
		KeyFile.WriteLine("Niger")
		KeyFile.WriteLine("Nigeria")
		KeyFile.WriteLine("North Korea")
		KeyFile.WriteLine("Norway")
		KeyFile.WriteLine("Oman")
		KeyFile.WriteLine("Pakistan")
		KeyFile.WriteLine("Palau")
		KeyFile.WriteLine("Palestinian")
		KeyFile.WriteLine("Panama")
		KeyFile.WriteLine("Papua New Guinea")
		KeyFile.WriteLine("Paraguay")
		KeyFile.WriteLine("Peru")
		KeyFile.WriteLine("Philippines")
		KeyFile.WriteLine("Poland")
		KeyFile.WriteLine("Portugal")
		KeyFile.WriteLine("Puerto Rico (US)")
		KeyFile.WriteLine("Qatar")
		KeyFile.WriteLine("Romania")
		KeyFile.WriteLine("Russia (Russian Federation)")
		KeyFile.WriteLine("Rwanda")
		KeyFile.WriteLine("Samoa")
		KeyFile.WriteLine("San Marino")
		KeyFile.WriteLine("Sao Tome & Principe")
		KeyFile.WriteLine("Saudi Arabia")
		KeyFile.WriteLine("Senegal")
		KeyFile.WriteLine("Serbia & Montenegro")
		KeyFile.WriteLine("Seychelles")
		KeyFile.WriteLine("Sierra Leone")
		KeyFile.WriteLine("Singapore")
		KeyFile.WriteLine("Slovakia")
		KeyFile.WriteLine("Slovenia")
		KeyFile.WriteLine("Solomon Islands")
		KeyFile.WriteLine("Somalia")
		KeyFile.WriteLine("South Africa")
		KeyFile.WriteLine("South Korea")
		KeyFile.WriteLine("Spain")
		KeyFile.WriteLine("Sri Lanka")
		KeyFile.WriteLine("St. Kitts & Nevis")
		KeyFile.WriteLine("St. Lucia")
		KeyFile.WriteLine("St. Vincent & the Grenadines")
		KeyFile.WriteLine("Sudan")
		KeyFile.WriteLine("Suriname")
		KeyFile.WriteLine("Swaziland")
		KeyFile.WriteLine("Sweden")
		KeyFile.WriteLine("Switzerland")
		KeyFile.WriteLine("Syria")
		KeyFile.WriteLine("Taiwan")
		KeyFile.WriteLine("Tajikistan")
		KeyFile.WriteLine("Tanzania")
		KeyFile.WriteLine("Thailand")
		KeyFile.WriteLine("Togo")
		KeyFile.WriteLine("Tonga")
		KeyFile.WriteLine("Trinidad & Tobago")
		KeyFile.WriteLine("Tunisia")
		KeyFile.WriteLine("Turkey")
		KeyFile.WriteLine("Turkmenistan")
		KeyFile.WriteLine("Tuvalu")
		KeyFile.WriteLine("Uganda")
		KeyFile.WriteLine("Ukraine")
		KeyFile.WriteLine("United Arab Emirates")
		KeyFile.WriteLine("United Kingdom")
		KeyFile.WriteLine("United States of America")
		KeyFile.WriteLine("Uruguay")
		KeyFile.WriteLine("Uzbekistan")
		KeyFile.WriteLine("Vanuatu")
		KeyFile.WriteLine("Vatican City")
		KeyFile.WriteLine("Venezuela")
		KeyFile.WriteLine("Viet Nam")
		KeyFile.WriteLine("Virgin Islands (US)")
		KeyFile.WriteLine("Western Sahara (Morocco)")
		KeyFile.WriteLine("Yemen")
		KeyFile.WriteLine("Zambia")
		KeyFile.WriteLine("Zimbabwe")
		' Close flushes the buffered text and releases the file. Without it the list can be cut
		' short and the file can stay locked.
		KeyFile.Close()
	End Sub

End Module
