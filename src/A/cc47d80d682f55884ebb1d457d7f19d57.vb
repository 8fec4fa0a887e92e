' Turns a caller's string into a second string by trimming and uppercasing it and then comparing
' it with values fetched by integer key from cc2f9822cc98629b1d2c5182694b8cd4f. The module also
' declares five structures that hold only fields. The two translation functions do not call each
' other. Both suppress runtime errors, and both return Nothing when no case matches. The
' structures have no methods or constructors, so code elsewhere fills and reads their public
' fields. Several field names appear in more than one structure, and one structure stores eight of
' them as Double where the others store them as String.
Imports A.cc47d80d682f55884ebb1d457d7f19d57
Imports A.c88fc8b7d91ae6f818dc335eb2a2ee419

Namespace A
Partial Module cc47d80d682f55884ebb1d457d7f19d57
#Region "Load System Details"

    ''' <summary>
    ''' The Select Case tests the normalized input against each label from top to bottom, and the
    ''' first equal label's branch assigns the result. The input is trimmed and uppercased before
    ''' any comparison, so a label can only match if its looked-up value has no surrounding spaces
    ''' and no lowercase letters. A new Case whose value breaks that rule would never run and would
    ''' give no error. If nothing matches, no assignment happens and the function returns Nothing.
    ''' </summary>
    Public Function c6cfac4451248f7e294d5b4e867bddc49(ByVal c73fa6d8723f70326be45e5073b4d25c3 As String) As String
        ' A runtime error here, such as a failing lookup call, is not raised to the caller. The
        ' function returns whatever had already been assigned, which is Nothing unless a branch
        ' completed. Callers therefore cannot tell an error apart from an input that is simply not
        ' recognized.
        On Error Resume Next
        ' Trim removes the surrounding spaces and UCase folds the case, so callers may pass padded
        ' or lowercase text. For example, " abc " becomes "ABC" before it is compared with the
        ' labels.
        Select Case UCase(Trim(c73fa6d8723f70326be45e5073b4d25c3))
            Case cc2f9822cc98629b1d2c5182694b8cd4f(38831)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(38831)
            Case cc2f9822cc98629b1d2c5182694b8cd4f(32041)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(66686)
            Case cc2f9822cc98629b1d2c5182694b8cd4f(49828)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(66693)
            Case cc2f9822cc98629b1d2c5182694b8cd4f(57360)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(57360)
            Case cc2f9822cc98629b1d2c5182694b8cd4f(57367)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(57367)
            Case cc2f9822cc98629b1d2c5182694b8cd4f(57510)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(57510)
            Case cc2f9822cc98629b1d2c5182694b8cd4f(49914), cc2f9822cc98629b1d2c5182694b8cd4f(50915)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(66728)
            Case cc2f9822cc98629b1d2c5182694b8cd4f(55965), cc2f9822cc98629b1d2c5182694b8cd4f(50839)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(66735)
            Case cc2f9822cc98629b1d2c5182694b8cd4f(55984), cc2f9822cc98629b1d2c5182694b8cd4f(50856)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(66742)
            Case cc2f9822cc98629b1d2c5182694b8cd4f(56003), cc2f9822cc98629b1d2c5182694b8cd4f(53875)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(88921)
            ' From here to the end, each branch has a single label mapped to a result key that
            ' differs from the label key. Removing or reordering these branches only changes which
            ' inputs are recognized, because none of them depends on another.
            Case cc2f9822cc98629b1d2c5182694b8cd4f(38838)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(66763)
            Case cc2f9822cc98629b1d2c5182694b8cd4f(38847)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(66770)
            Case cc2f9822cc98629b1d2c5182694b8cd4f(38856)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(66777)
            Case cc2f9822cc98629b1d2c5182694b8cd4f(38865)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(66784)
            Case cc2f9822cc98629b1d2c5182694b8cd4f(53892)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(88928)
            Case cc2f9822cc98629b1d2c5182694b8cd4f(56061)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(66826)
            Case cc2f9822cc98629b1d2c5182694b8cd4f(53138)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(66919)
            Case cc2f9822cc98629b1d2c5182694b8cd4f(56070)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(66912)
            ' Select Case stops at the first match. If a looked-up label value here equaled a
            ' label higher up, this branch would never run, and the earlier branch's result would
            ' be returned instead.
            Case cc2f9822cc98629b1d2c5182694b8cd4f(38820)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(66984)
            Case cc2f9822cc98629b1d2c5182694b8cd4f(50928)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(66926)
            Case cc2f9822cc98629b1d2c5182694b8cd4f(55952)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(66954)
            Case cc2f9822cc98629b1d2c5182694b8cd4f(49901)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(66933)
            ' This is the last recognized input. Anything that falls past this branch leaves the
            ' result unassigned, and the function returns Nothing.
            Case cc2f9822cc98629b1d2c5182694b8cd4f(49892)
                c6cfac4451248f7e294d5b4e867bddc49 = cc2f9822cc98629b1d2c5182694b8cd4f(66947)
        End Select

    End Function

    ''' <summary>
    ''' This function uses the same trim, uppercase and match approach with the same error
    ''' suppression, but it recognizes exactly one input value. Only an input equal to the value at
    ''' key 38874 produces a result, the value at key 38486. Every other input, and every suppressed
    ''' error before the assignment, returns Nothing.
    ''' </summary>
    Public Function c88489918e5ef9a6a7f14110ccafaf655(ByVal c73fa6d8723f70326be45e5073b4d25c3 As String) As String
        On Error Resume Next
        Select Case UCase(Trim(c73fa6d8723f70326be45e5073b4d25c3))
            Case cc2f9822cc98629b1d2c5182694b8cd4f(38874)
                c88489918e5ef9a6a7f14110ccafaf655 = cc2f9822cc98629b1d2c5182694b8cd4f(38486)
        End Select

    End Function

#End Region

    ''' <summary>
    ''' This structure holds 105 String fields and no other members. Because it is a value type,
    ''' assigning it, passing it ByVal or reading it from a collection copies every field. Changing
    ''' a field on such a copy leaves the source unchanged. A fresh instance has every field set to
    ''' Nothing until code assigns them.
    ''' </summary>
    Public Structure c69c1266706815b56ad25923111c0ed61       'Bill Structure
        Dim c159be3817fccfd908c704e3d399b65a1 As String
        Dim cccab775980157074c71e9d840b9e8ed5 As String
        Dim c8310b1728f68cdb32a48d8b28f0626f9 As String
        Dim c7a228c8ca78624fe085a832904e201aa As String
        Dim c334791204123cfdaa25cf647ffa17c6a As String
        Dim c6a4c07cff81b2c07b092dd89c71cb5a2 As String
        Dim c4a6fdca195d86e007edae55052729c1c As String
        Dim ce5e4d4aeace6b74afbff70661e0e7396 As String
        Dim c9d90407e0ba117f356418ea942f0770d As String
        Dim ca9cdf3a654b018fe551a90871da28e3f As String
        Dim c8ee35cc582d529b6fbdcc1cd1070b33f As String
        Dim c2bac4585f74dc052c383688b9a7c0569 As String
        Dim c039009291f3f3c12535eb9d5b35e8e94 As String
        Dim c449c261d2e27e6957be91402bfb0e277 As String
        Dim c7f011fbd77ac0d4c2c711a0ee7085006 As String
        Dim c5c761eaf36844b6d5e6e4eecd45376ed As String
        Dim cedb3c802cf0fe0b2d1537e9253511c55 As String
        Dim c2d06651764ba3a84b405c12615de95a8 As String
        Dim cae8dbcfd898524c2bbdd122eb4634187 As String
        Dim c5a8d428958b196a77005674d95dda0bb As String
        Dim c679380cdc153ffc9ded84ba5407ec994 As String
        Dim c2ea56c4943fb2ffaec40d645210a7964 As String
        Dim ccf8c88d95d6d71040c5675768e3c52fb As String
        ''' <summary>
        ''' The same name appears as a Double in c537015ed69fff46ac9e9b6ee2e156495 and as a String
        ''' in two other structures here. Copying a value between them needs an explicit
        ''' text-to-number conversion.
        ''' </summary>
        Dim c467d48b9051c2a7c53e723b269f9fe28 As String
        Dim c369da9e51504b1fe13d9ade3876e94d5 As String
        Dim c4521e4f4b0af2fe64fc36d9fa0c0ee35 As String
        ''' <summary>
        ''' This name is stored as a Double in c537015ed69fff46ac9e9b6ee2e156495 and as a String in
        ''' c81663738efe80556059dde8a82d4e696. Moving the value into the Double field means parsing
        ''' this text first.
        ''' </summary>
        Dim caf9e8f502adf10498ca961ebe6b0c467 As String
        Dim c14769ee91d1d9360a1db8e4fa1472c2e As String
        Dim c9ba955bf95adc169cdc9b4516640a8f1 As String
        Dim c9ce2dc95583b2f398af65a9c5dcbff74 As String
        Dim c7d046c1c3d6b5e4c5fc357fa63f744f6 As String
        Dim c5319e4e135d6d5dee5f3f571f2fe4f84 As String
        Dim c47219ea177644bc674a9bc746cd68c3d As String
        Dim cced65ebebae2a4e452b1da18ad60131f As String
        Dim c523104b03123b56c3b4e4b37ef6b8dc0 As String
        Dim c2fff4008cb5560903d00f873e73158fb As String
        Dim c792d6194cce981a94ff70304ea77b858 As String
        Dim cdcfdc3d26b1e6914b43a181741cd3e1f As String
        Dim ca2b0d8361bd7abf7e5550906d026c92c As String
        Dim cdc2f4e961bdf0522bab6ea7d09d32f16 As String
        Dim cbb4cb796a20366e468be2ddfceb217a6 As String
        Dim cb360d41bf6b371566b3cb00d07d48fe7 As String
        Dim c32e83328d8003e0f73c2829fe1f6a9fa As String
        Dim c1b84d595780ee360254bb41ced292edc As String
        Dim cbb9510098835d7826fed1de6818658d2 As String
        Dim c1c25bdf8d0fffdc1c0f14ea241ee05b6 As String
        Dim c266275f4b436ee067df429c29b718793 As String
        Dim c141fc2562d2767d0bdd5b1b78a7bc30a As String
        Dim ce4aeddf37ce6faf76c34ea108677ab1d As String
        Dim cba431e30eb3d0ce1f39fb61fe339801c As String
        Dim c40c443248cb19be0c8c10ea8758e2ca9 As String
        Dim cbcf6aa5e399f6ee86b9c8f75e9047dd0 As String
        Dim c7c8b4c590c249cca351aa5cacec575a0 As String
        Dim c773cecf393450cbcdca858f873e798ba As String
        Dim c8cc9889cbdfd6538441204190896d67b As String
        Dim c58b1cdc41ba86d0f5e263ee87fed76d0 As String
        Dim cc789656bc79b855b3a6a2d17454ebb6b As String
        Dim c4bafc4753c5d30dde042a9d41a98a60f As String
        Dim c93f6261d9f3d6c71fd534c2e9234db4d As String
        Dim cd077c6712073bc2af313410154603546 As String
        Dim c3ce2e35f73cf7fee8369772ba69c1b46 As String
        Dim c8f91a89965f91090e41ddf4f2afe11dd As String
        Dim c859ad4b3f8d3f027255a226da94d5012 As String
        Dim cf95066d1c0b38bc8bf0bc4ca420d073f As String
        Dim c6faf7d803b5779f45f8b9036a322d90e As String
        Dim c64bba5085b099fb724df6a2cdf74ce2a As String
        Dim c1d5a0ff6afa5c255dd96618342f9d869 As String
        Dim c0420fff329a36ecadf7f211c2cfcfb69 As String
        Dim c4fd0731469d96d05c46296ab2885966f As String
        Dim c686c2f387419a47c68b93a353bdeb004 As String
        Dim cd811d1cbdace6d16ceb2f4a36922e94a As String
        Dim c53a25779ec1f1050345b4885323d334f As String
        Dim ca45c50b40a48765bd48a27173590f942 As String
        Dim cd4417c7a14dfc91b7949b8aea554bad4 As String
        Dim c40f7b8b5f8abf401c5f8ca18f4b41c73 As String
        Dim ccd00389280c3157224830e9549557b08 As String
        Dim cb977b20d531a983c41ff424a3fe000af As String
        Dim cce847b695d21056394c2f2431d804ecf As String
        Dim ccd9e2d5d9d4046335328a05bf1da8e3e As String
        Dim c66bfbff4f549ddf9df90aef0a07df85c As String
        Dim cf12a2e36cfc6eed4632d746828392756 As String
        Dim c368ea02a8b8c960ff0af1d66cf0c0f17 As String
        Dim cd883adb63f3344ec368b5c7da58275d7 As String
        Dim c81e5a944ba209e0340ba3014f9286e98 As String
        Dim c47c03a30b9d43c16a3853493ae2f8f8d As String
        Dim cead82996e0ff1ceb6c0c0f2a847e45bb As String
        Dim cf09b4604b3527e1f24fa4961ac0fc570 As String
        Dim c746e6b6cfcb3165e4c9a61fb427c3378 As String
        Dim c0c02798d68affa0648a44e75ccf36c56 As String
        Dim cc008b68a2449823a75d312165af0a719 As String
        Dim c7838cafd40b8258d474162fda9de6cae As String
        Dim c6a8ad7e5ebb195f5731a2f42cb3f2550 As String
        Dim ce46ee7206944369d3ccf75300c81ee5d As String
        Dim c4952b24765c1cee335e31ea37ca2192e As String
        Dim c0b775a69645da3dcc15c3f212b6e7738 As String
        Dim cfb680e8e8fc31af30d04b1522a8cd89e As String
        Dim c3441d51f4bf06cb90850438f866c84f3 As String
        Dim c213b52c2ba8a4edf5ad84e983673d6eb As String
        Dim c9a5bb2d97a42571850f44b1683b2fde2 As String
        Dim cbaba53b54b713c3cad62697bd055b409 As String
        Dim cb03032aaa2db9cf1b2578552227fd984 As String
        Dim ce2802a34b28831f38a46296c89187ca6 As String
        ''' <summary>
        ''' This name has a Double counterpart in c537015ed69fff46ac9e9b6ee2e156495. It is one of
        ''' three names this structure shares with that numeric structure.
        ''' </summary>
        Dim c521169818562a71accbc1a10ade0ed7b As String
        Dim c3cb37bf8bbfe362b98f1780cd313354f As String
        Dim c0adb68b7fbecdff12fa58fa805cbccaa As String
    End Structure

    ''' <summary>
    ''' This structure holds 59 String fields with no methods. Like the others it is copied on
    ''' assignment, and its fields start as Nothing. Its last field has the same name as the
    ''' parameter of both translation functions, but nothing shown here passes one to the other.
    ''' </summary>
    Public Structure c767da1919cc24928ae75accbb6d6e11d
        Dim c1058de5e25c69e962cf787c5e5e8ab11 As String
        Dim cbc00e21adc8232fe0a1fcb4973954db0 As String
        Dim cb39a42afecab6ba128ca541673b714e7 As String
        Dim c9a5b8515c2b95dc73cad48929c230932 As String
        Dim c7dac6f1fbaf21db4cee03689b7dc302a As String
        Dim cdd1b6baf825274fd5629f7e627cdd030 As String
        Dim c4437bd89e4b9b678f8f27909c3e57c74 As String
        Dim c0435cdc64327035a0954a5604c298cc4 As String
        Dim c5167c38eb915238dbe6085a69ddd5e7d As String
        Dim c72e93845e4d2c9b1bd7d06fedfb59fd1 As String
        Dim c1ab6524a73a48bf78ed639628b447499 As String
        Dim c9982ac78247c7368f4972f3215a6095f As String
        Dim c71af3fa99decef927a6195093b86665b As String
        Dim cbf7c28e1cae555ce014bb3c599a4e47c As String
        Dim c4e0fc8b6b073b641c774240821bbeb28 As String
        Dim c1dca76167012d2ff683d8c7bdc14dfa4 As String
        Dim cc123f074934bafd36728601900f7aef3 As String
        Dim c3e12911b42da8d788515ba50fabac94b As String
        Dim c46630c14bef3463e45cd57b6253d06b4 As String
        Dim ca2931483f842b5eac05a8bd2c6ba970c As String
        Dim cfbd49ab07bb8da2e304014c376098f85 As String
        Dim c5b5636cf624880730a1ad11941cd83f8 As String
        Dim c3608f6e41845705242a3526bd3ed2b7e As String
        Dim c33fdc5495a1a0ffa5ee95eb84163336e As String
        Dim cdd34ea925dd702e687349cd6fca553f1 As String
        Dim c49ca2385f8773798cbc5cde898367591 As String
        Dim cafc7993f423908839abfca9cb8160878 As String
        Dim c24a59c765e38e58f32113e74ab509d87 As String
        Dim c87a5de4f1d860c4c2170b6ad28fe6bf1 As String
        Dim c5caba6d15e0129b4b245bf392bdfad4a As String
        Dim c6085cc466ba04a60971e5ad9d1e8815c As String
        Dim cdc1b09832cfdac0d1bb2b9b57b9dd4d8 As String
        Dim cac7606224773fed7217730b547ba4bf3 As String
        Dim c24cc1c307c0c0eeb9162a55e36b341c4 As String
        Dim c475c7c97f8587fbe8cfccecb26842c06 As String
        Dim c1004cfd82fcd64c10779ddf9474ac4b7 As String
        Dim c31e334d3e8229e7417d058803367e388 As String
        Dim c97f85eddfa334dfaf8444f73ca74d9ae As String
        Dim c44a6bd951a24a5f6c500377b260cfcdc As String
        Dim c06415f72e81a5fc67730ee15d5b60775 As String
        Dim ce505d66b1a624a0e5d1f40bb7574e97c As String
        Dim c247ea0fa7520843dd42b431dcdf14926 As String
        Dim ce008a5eb61f6ad7ace959d4eedea3428 As String
        Dim ce506f9c8775f446d40b34416db27d56f As String
        Dim c95fe22d3ffe1ffb47187ddeccd74a136 As String
        Dim ca1e2f62aac8b30f313dacbdffb2d089a As String
        Dim caba165e261059b0c478d04af2b5f6225 As String
        Dim c07fe5933121b06dd0f8fdca8d402e428 As String
        Dim cb00fd377cb89d0edc8d03db8e2f512e1 As String
        Dim c018bc8fc88c3b44920f9e31daf4f69d3 As String
        Dim c063056713d00b268c956db21015f6152 As String
        Dim c044eed90f99248db93f40feadd113e0e As String
        Dim c87bb85109f1de2113b3ef021c640123b As String
        Dim cd563f44ed332c741a8f2f4a7df0cea35 As String
        Dim c9dc7f3090a73e6c7ac6b49d61ad4295b As String
        Dim c044ef0df81cec9ee7d405cccf44329a8 As String
        Dim c530a8a53e8dfd612c89a57df2c45aba3 As String
        Dim c0f77bdeb3a71eb961584dbf4a4f559fd As String
        ''' <summary>
        ''' The same name appears as a field in c683024e1e0ccbf776a4b3365b4246299 and
        ''' c81663738efe80556059dde8a82d4e696, and as the parameter name of both functions above.
        ''' </summary>
        Dim c73fa6d8723f70326be45e5073b4d25c3 As String
    End Structure

    ''' <summary>
    ''' This structure has one String field and eight Double fields. Every Double name also occurs
    ''' as a String field in at least one other structure here. Filling this structure from those
    ''' means converting text to numbers, and non-numeric text will fail that conversion. The Double
    ''' fields start at 0, so an amount that was never set looks the same as a real zero.
    ''' </summary>
    Public Structure c537015ed69fff46ac9e9b6ee2e156495
        ''' <summary>
        ''' This is the only name in this structure that is stored as a String both here and in
        ''' c683024e1e0ccbf776a4b3365b4246299. Copying it between the two needs no conversion.
        ''' </summary>
        Dim c45e9180a62e9ca26b2c3514951a46284 As String
        Dim c1a6df93addc8f01f1c165067a893416f As Double
        Dim c69e0881739d4857a1cc9a6b535d887b3 As Double
        Dim ccf8c88d95d6d71040c5675768e3c52fb As Double
        Dim cc6300309a8d086f6ed49207d12c16b9d As Double
        Dim ca37575e33c8c789334d7ba5319992de9 As Double
        Dim c396a87fa54f399abc580216121a28228 As Double
        Dim c521169818562a71accbc1a10ade0ed7b As Double
        Dim caf9e8f502adf10498ca961ebe6b0c467 As Double
    End Structure

    ''' <summary>
    ''' This structure holds 26 String fields. Six of its names also appear in
    ''' c537015ed69fff46ac9e9b6ee2e156495, five of them as Double there, which is more overlap than
    ''' any other structure has with it. Values moving from here into that structure must be parsed,
    ''' and values moving back must be formatted as text.
    ''' </summary>
    Public Structure c683024e1e0ccbf776a4b3365b4246299    'Income Tax InvoiceDetails
        Dim c45e9180a62e9ca26b2c3514951a46284 As String
        Dim c73fa6d8723f70326be45e5073b4d25c3 As String
        Dim c0a0c40ea0b33bc9f7716a0379626313b As String
        Dim ccf8c88d95d6d71040c5675768e3c52fb As String
        Dim cc6300309a8d086f6ed49207d12c16b9d As String
        Dim c73d9269926c5aa6dba33f3411e3495c9 As String
        Dim c07881d114594fe60e4af834f019fc05f As String
        Dim ce594d8b807f5f97e62b821ce67487c1c As String
        Dim c40fd9750cf78183580faf7a540c99aaa As String
        Dim c8048a22890a5e07514e560943fce59f9 As String
        Dim ce399b5f44bcf4812a52216fe5a9b4b2a As String
        Dim cc7ecc16dbee6659fa4bd2845eb1b69d8 As String
        Dim c181ae1bc32760506348eeb79a6549b60 As String
        Dim c605d4a43094dbaa1bb63b173a55c833e As String
        Dim c55611028cefdbc57d02a39f823ff960e As String
        Dim c1a6df93addc8f01f1c165067a893416f As String
        Dim c41f596759597b489516cda5b5aadb3f5 As String
        Dim cac006b549e829e4cc4965f7c71adefff As String
        Dim c3b3f95fc6c4ffdce02ebb992f6ff9305 As String
        Dim ca37575e33c8c789334d7ba5319992de9 As String
        Dim c396a87fa54f399abc580216121a28228 As String
        Dim c0b0b8e5cd62a8c2ff558d408fed947fc As String
        Dim c2c854b7a0a46b2474edd580c2c8ed6d8 As String
        Dim cbd83d575e92231af149a48a93954d5b2 As String
        Dim c7e3d1efe8001a69fe7b7f74ab78090ce As String
        Dim cede860d4b0f61726f9f68ca07fb88065 As String
    End Structure
    Public Structure c81663738efe80556059dde8a82d4e696
        Dim c73fa6d8723f70326be45e5073b4d25c3 As String
        Dim c5d51410e0a02fb21104a5b9594b2e42f As String
        Dim cef4b697de0a16610d426c30e0f68faea As String
        Dim c082496356472158ed34b4e0c79e06115 As String
        Dim c1a060fb205eee43d44de26d0cadaf9c0 As String
        Dim cb43c14bd8de5cbdfe3a8672e06883f6a As String
        Dim ca1f6e4a97d4a2393e60181c38f59a876 As String
        Dim c278d743145292c4352b8b18f913b1666 As String
        Dim c2b722978f45a846bd38c0aa022edbdf8 As String
        Dim cc7dfba4f4e509e95f05051345cd6d093 As String
        ''' <summary>
        ''' Among the structures shown, only this one and c537015ed69fff46ac9e9b6ee2e156495 use this
        ''' name, and it is a Double there.
        ''' </summary>
        Dim c69e0881739d4857a1cc9a6b535d887b3 As String
        Dim ccf8c88d95d6d71040c5675768e3c52fb As String
        Dim cc6300309a8d086f6ed49207d12c16b9d As String
        Dim c1b2fb521e388f487e2011b2b4dea8479 As String
        Dim c85ef770003dfc9a64703e3606f872b1f As String
        Dim caf9e8f502adf10498ca961ebe6b0c467 As String
        Dim c35832ac239459b7a6e6a7cee86c257d0 As String
        Dim c97dd999bb72ff75cd80d9053063a863c As String
        Dim c608c3c20aa0d122c2c54cfb065748fa7 As String
        Dim c77757988f492414869a25878e6301b72 As String
        Dim ca07defedbae7c1563dbc3c282f8a1466 As String
        Dim c4eb121f813f841a2a9ac689621e1f2fd As String
        Dim c5655dd1726ce4a4327dc23597f8074ca As String
        Dim c7a3dc9bf91f4142d9c910bed7802a1c3 As String
        Dim c42205e4e161992335f452a5bc78c7079 As String
        Dim c245500f8cad44cd1d519bd6d4c997713 As String
        Dim c2b35ee33f8b7b3fdcd2a13f0761ab06b As String
        Dim cef1228a5cc9f71d63362913325ece86c As String
        Dim c3492d2b8f7325880d4181aaa042ce5a9 As String
        Dim c8fad93a5e47e55344b1a058ca92d8f81 As String
        Dim c146347cb42839c6c2702d1ad3d50e6a9 As String
        Dim cf6057d7703b835d3cbbb2fdcff1c408c As String
        Dim cef6648aa73c4eb477b715eaa3b7ecdcd As String
        Dim c2a03a16801fa137b28d303b48aac411c As String
        Dim c927829e40cfc423f8455148f70c28e63 As String
        Dim c32439902f960eacf8728381be804cba4 As String
        Dim c3790e2c7fc63db4dba66f7a85e681246 As String
        Dim cc54cd49030504daae4062cce0e613ad8 As String
        Dim c07faef8d0a6020691919e8a645ce672a As String
        ''' <summary>
        ''' This is the last field. A new instance leaves it, like all the others, set to Nothing
        ''' until code assigns it.
        ''' </summary>
        Dim caa206a08a84dcf4a1210344454722864 As String

    End Structure
End Module
End Namespace
