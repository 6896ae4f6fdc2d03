/*
 * Defines the SSH algorithm names, Diffie-Hellman group primes and GSSAPI mechanism identifiers,
 * and builds the lists of names the local side can use. The Get...Names methods assemble each
 * list, adding ciphers, MACs and host key types only when AlgorithmSupport reports the underlying
 * algorithm. The Filter methods then intersect a caller's requested list with one of those lists
 * and throw ProductException 1005 when nothing remains. The GSS helpers turn a mechanism bitmask
 * into OIDs and pick a mechanism from OIDs read out of a packet. All state is static and set once
 * by field initializers, which run in the order written.
 */
using System;

namespace App.Records {
  internal sealed class SshAlgorithms {
    /// <summary>
    /// PathSeparatorText is "/" only because PathSeparator is initialized first; static
    /// initializers run top to bottom, so reordering these two would change the text.
    /// </summary>
    public static char PathSeparator = '/';
    public static string PathSeparatorText = "" + PathSeparator;
    public static string Group1Name = "group1";
    public static string Group1Prime = "FFFFFFFFFFFFFFFFC90FDAA22168C234C4C6628B80DC1CD129024E088A67CC74020BBEA63B139B22514A08798E3404DDEF9519B3CD3A431B302B0A6DF25F14374FE1356D6D51C245E485B576625E7EC6F44C42E9A637ED6B0BFF5CB6F406B7EDEE386BFB5A899FA5AE9F24117C4B1FE649286651ECE65381FFFFFFFFFFFFFFFF";
    public static string Group14Name = "group14";
    public static string Group14Prime = "FFFFFFFFFFFFFFFFC90FDAA22168C234C4C6628B80DC1CD129024E088A67CC74020BBEA63B139B22514A08798E3404DDEF9519B3CD3A431B302B0A6DF25F14374FE1356D6D51C245E485B576625E7EC6F44C42E9A637ED6B0BFF5CB6F406B7EDEE386BFB5A899FA5AE9F24117C4B1FE649286651ECE45B3DC2007CB8A163BF0598DA48361C55D39A69163FA8FD24CF5F83655D23DCA3AD961C62F356208552BB9ED529077096966D670C354E4ABC9804F1746C08CA18217C32905E462E36CE3BE39E772C180E86039B2783A2EC07A28FB5C55DF06F4C52C9DE2BCBF6955817183995497CEA956AE515D2261898FA051015728E5A8AACAA68FFFFFFFFFFFFFFFF";
    public static string GroupExchangeName = "group-exchange";
    public static string Sha1Name = "sha1";
    public static string Sha256Name = "sha256";
    public static string Md5Name = "md5";
    /// <summary>
    /// Object identifiers the GSS methods below compare against; a match on the first yields
    /// "Kerberos", on the second "NTLM".
    /// </summary>
    public static string KerberosOid = "1.2.840.113554.1.2.2";
    public static string NtlmOid = "1.3.6.1.4.1.311.2.2.10";
    /// <summary>
    /// Composed at type initialization from the names above, which must stay declared earlier in
    /// the file or BuildDhName would see null; for example DhGroup14Sha1 becomes
    /// "diffie-hellman-group14-sha1".
    /// </summary>
    public static string DhGroup1Sha1 = BuildDhName(Group1Name, Sha1Name);
    public static string DhGroup14Sha1 = BuildDhName(Group14Name, Sha1Name);
    public static string DhGroupExchangeSha1 = BuildDhName(GroupExchangeName, Sha1Name);
    public static string DhGroupExchangeSha256 = BuildDhName(GroupExchangeName, Sha256Name);
    /// <summary>
    /// These run GssContext and EncodingHelper2 during type initialization, so a failure there
    /// surfaces as a TypeInitializationException on first use of the class. They are not among the
    /// names GetKeyExchangeNames offers, so FilterKeyExchange drops them.
    /// </summary>
    public static string GssKexGroup1Sha1 = BuildGssName(Group1Name, Sha1Name, KerberosOid);
    public static string GssKexGroup14Sha1 = BuildGssName(Group14Name, Sha1Name, KerberosOid);
    public static string NoneName = "none";
    public static string Aes256Cbc = "aes256-cbc";
    public static string Aes192Cbc = "aes192-cbc";
    public static string Aes128Cbc = "aes128-cbc";
    public static string TripleDesCbc = "3des-cbc";
    public static string Aes256Ctr = "aes256-ctr";
    public static string Aes192Ctr = "aes192-ctr";
    public static string Aes128Ctr = "aes128-ctr";
    public static string TripleDesCtr = "3des-ctr";
    public static string Cast128Cbc = "cast128-cbc";
    public static string BlowfishCbc = "blowfish-cbc";
    public static string ArcFour = "arcfour";
    public static string ArcFour128 = "arcfour128";
    public static string ArcFour256 = "arcfour256";
    public static string ZlibName = "zlib";
    public static string HmacSha1 = "hmac-sha1";
    public static string HmacSha196 = "hmac-sha1-96";
    public static string HmacMd5 = "hmac-md5";
    public static string HmacMd596 = "hmac-md5-96";
    public static string SshRsa = "ssh-rsa";
    public static string SshDss = "ssh-dss";
    /// <summary>
    /// Fixed preference orders; these arrays are not checked against AlgorithmSupport, so a listed
    /// name such as Aes256Ctr is absent from GetCipherNames when AES is not reported.
    /// </summary>
    public static string[] PreferredKeyExchanges = new string[4]{DhGroup14Sha1, DhGroup1Sha1, DhGroupExchangeSha256, DhGroupExchangeSha1};
    public static string[] PreferredCiphers = new string[3]{Aes256Ctr, Aes256Cbc, TripleDesCbc};
    public static string[] PreferredCompressions = new string[2]{NoneName, ZlibName};
    public static string[] PreferredMacs = new string[4]{HmacSha1, HmacMd5, HmacSha196, HmacMd596};
    public static string[] PreferredHostKeyTypes = new string[2]{SshRsa, SshDss};
    public static string Group1536Prime = "DF09936D6567325CD4EDE975CB3B9BFFB26C5EC31A71ABA0931BE89AEEB81A531708540B7EA03875E5DF4935ED021F3955D5C941BB682DBDA5425F4EF84DD1F42C6DCC5E313D64DE5B658682A51785102358771DDB6C2B86079C3D0A4EB0DA149E7B2CAC0AC254FFBCD82DF11D74A4E0BBE3FA0AD0675B8A3C6E794E943B7F3799BA8C0F80D602F85D3032D206A96EB16DAFD2C036F8D4F3DA1CCDB2178F08BD851D7BB1C2E964F48F91B2546916E76A80D8E16F700E1FC194308DD6AF5B1533";
    public static string Group3072Prime = "D3230D237572ECE9F92358715EBAC3A4D89F2D6B4DC39F056450263BEF1665FBD7B93916ABC867B7064802159D273C7EB01C5F9281A3D6DCCB7CF997D385998EC0E1FA3319AFE771A90ADBACEB414A020630D7C7F161FAFEC6C9FC06D3205C712AAE8848A1B2C21DFF301C7FFC0B75D13F060A313C32AFEEAF1493F641760EBEF38829B3371699D2A3264D0ECEB4E5C19581ED8C57699F559B9828BBFE147952E289F0E171C9C60335DD2F492CB409A4DB97BDF86E2DBA605064DB040A3DF5678E24F66718CA115C95C892FF7AEDFAABC2E6414716298CEC1A604270FEADF191B7C8A59C238C395A65442C0B963BF83025BED3951A271B7440EC7687C31DE63355DA7FEAC15DC962C7BF7614EB59B077B9889AD8703DFE98AC99615B722A0ABE89956D1058E025C7733420CB51D7E1608EFF2C0A30C9A5EB77CCA02C6B00CE781B172001C6C458630890062E27CE307D513A7686A69D1D548DE8334B13136D9E842A5E17FD67522C93823E03F08AEE8024AF5D88B2EE01D4D9980084F01CBFBB";
    public static string Group4096Prime = "DA110847314B537539F2A20681212A0B2ED264BF1F2595B817CC516D5AA4211585948B248F77277B11AB206738C71B5FB2FCC4041927B40B985282795A89EF66BDB111E1D07D790AC487DA5841B66FC407ED5DD8612703136422C442139C12040CE776FEB6C8B59B95408F31FB50073AD54B03F97113E61BE577E76D13AA971BA82CEE621C31C4770A7E076245A16689A9FE3E9190FB617FB330AA70AAC623B447D1858C24993D486C2B9A3C63FFCB3F230E7185F163C1EED434C24EE11EAC5B2369FEAF790523BD8BF7E8F9C87467ED6C89E5596974DCA6960E537259EA3AA587BF5198B26CE37638BC57012851903BB4CC0E2A28EC741EECB6220556EC5C118AE0142E5374AE2A3D1CEF165C09C0988A37877BCA6BBCAE28D52DA6701BF077307195C3618D4CAC58DDF64B6A8C2BF8E2FDCC0840973A8ED1F8413689BE05EA54AB6CD30464F94DD926D8CEC6B56704F534C6D8329A27ECAD9836721BC0C283E63CDA54FCEA851C0203E747BB02B75C92036928EFC201FFCBB747A2E093CCED157C3C3F74258D5607B6B8AA330DECCF42A73A6F81D300BAFCA921BAFF635DFC90824938F7454B258C1967FF90C1D828E028F9FA86AA7B287A87EC750EDCECEEEC223EAEA78511CB3C0130043950478737FDF6D56EA2B705D5E4C57701E955A9C862DBCAF36D0624D2F2C20616AA3E0478A4A722BBA577BC02578EE58DD7278B";
    public static string Group6144Prime = "E95A4131F86234D27EE1E51791599559EEDB618912E4FE36B81B80CDA4D497959DBFAEE929317A66BE64A328BAB6183EA5A5CBB3581490B4B613B225ADD00EFD38540356E0F4716229CDDB260283AF044FDAF1EF9248BB0CE9031C117CF15D3259B3E7B0301CA1AAC91AFA7A57CCDEED2DA4EFC2DBC7A9FC53BB4D3CB2D57D209D5DDEF25DE14F8226404296BD504EC14F6340F0AA2A1A943B9552C4B91D3EB48C08A13671C36EE5042857625DD2CB58965C0975EB775057FF82BC2B8B69D0BF26E2F80115B3E1A984D1D73D9D02AD69C3A1AF90EC915DE6FC9F574BD755B2EF6BBE62F3717E128DC797A06FE35C1C28CED57A0F64F61A4439ACFE7A7B95A1A948417A5B8B69916A32989B00E2C3FB7C74139A4DA9E533C439E59FC7C4F90780D2BBCDF012C499C15A1E0B5C318F84FB17DF97AB3EC356FD0072CFA3884EFBED319009DE6DBF2A5C7C87A93DEB04CCD9147EF8C9BEC2FD713793E4F0BF8C4EFCEBFBF95D555E523AB5D742808C4E425979A1C216C8CB2B42C7715B8CA5907E84E6FBC35DA7BFBFC892870B659C882C6E3697E0DCC6C24771F26D51A890786DA516DBC2D161680B134F1715B32F734E667650398EC2241AF78877BB3D61D83D0158DDE894862EE6E1BEE278724EA7B34C74F0A5D6B7F79F1322E20AD5757E11D9AC31BFE27C56ABB23A275130533433DC41DDBA1081E3A018E0D0B55DF33ECAE104909DC74F1CA2256CFD423A859B0AC2112A0AE684396C0029AD07D0D30AC84FFD2C2E80B74DE29310FCAFE7D0CB8864729B6FD1F86052D7DD9A9CB085A186259A67C175B3F81C5DA19AFED1BF9C5C07F40A29ED47ED4F1C7DE878B8411E3239ED15AC0E4CCC1D7F8842E9FD9C989F301E2689F800C3D14A38810906A36EEA34207014E99C843C599D56FCFBC14278A2A009C13B6E4AC7460B54D2C7EF38D72AC450540097D2AF609D3FFF874D14582FA8FF21027DEC92844BD22A9A7EC14C66BCC8DB1E058B95AF87ACB60A5725767A76C9185744E483BCCD9278ED9FF15A04061D0F6E32D98B6853A39AA498673C7DD012982B1913B3C3CE2C7080E809C413";
    public static string Group8192Prime = "D2D64D8CC6FDFA9897C8AE805EA7CB972D7A10F5A268EB5B33B0CCE2C75E480365A49070185D8B316872BAF0F3AAF94498A8E0007A13D574C905441F19D4B0D55A83E2A70C09F7B3E353DEA76F5FEB4191E31F4A52D0BC643B9FD1959BDF8B99C13F245B5D9E8589D6C18A844814486F25A8E189B964A9E72675DDE4D759C901C09F7C24CB3E939B54D2009AE9331446C1EDE5FA9D0A33B36F6A6C9B55E956A94169FBE9C1A24EC9A3E497371F4131F2B1E4FB25A1BB27B23A6661155F37C6EC913E5CB207AD894C2319852C556CA040C6B72DE6E913BCF419E5914507119F771206FAB25B1D6BAD57AFEAF74D807CC576549CD979B0AAC13F5D2B637CCF4A54D2D903A4B29C16B9E8BEE8AD6200D24E4E3E97EB25B2DD13C31AE2A4F27D6EFBFA113F9334F92204FCFFCAA5EBDCCBA986C5B6E665FE71D6654ACA3C8051424133597FD65A18BB2AA24FFDD8B09A8758D984E09BE1F55B16A37B36B058295B1E9942A89D386D4B4DB58C516429248052D97DE42BFC32AB14F13D7F963E86867B8B7245062061C9F315EA94C38FCC0E118373BEFC41D1004CF0FA6D951E20BAC5D2C15F5796163469B88A75FE5F5D2C69C949DA47DAC75D22869F37FAB2490791FA5A5854360EAA13701CEE40EC371797272A12746ABA9CB303224B82F8CCE3F62C0D3EA0D62BF3B2C387E015B1A96A4C4A2A73ADA521B0536B81A536A5119EC559D524BA7F2B25A094A164A4EEBB8ADA886DCBA9647FC4D2D4A91BA0DB32805EDA75B61E09F44BC49862D70B8F28C8E630CD6F0DF245535D79DCD75ECBDE51B29AA6DD3F59736E5028E3AB1E75CFCDA1FF9E6F8D52027A4BC218FC9A9E660BF7EB14D300F4199C04B24725405AFA6535DF0837FEF33C0F8B57B9BDFFB1D956E7B40E822FF40603FB5417523B115FE5864094001CEF2526395C19532F153C4630B95E9835FAC985E1C9DF62188DBA12D5B8BEEB414FFD90AFEDF8F986DF33EF5BC7F7C16ACDC4D40A00822CE17A9724066EED89127195BB9D037CB7FB74AA7178A1A4CBECC5D9F67747AA74156C70E54BABA8641A55B93637385A0D1D56E5220867B5A11ED44CFC405AC238DC39690A966A2DE238FFA1E3B3C859D988DE14916C32AB2A2CB35C57F3609C34F1E8E4B5FAC2F446E0EB78CFD64DD7A3570677D373E8FEC6FF47D5471577D92F22B115D03F302C8CD1A43FCDCEBBA823EE942D7733FF7F78672BEAACCEA279744CC14D60E3912E81A14421989CF5B2C10FD1CDB6CA95E2CA8C574AA6C4F3856602A0D32A9978697752878C0DCB50EF5463EE61C83F776AB9D8098755AF00D2972D3E5E502C39A9CE52C8588472C1D3242CA658290F472D48CB0876752643C2F63CFEB66DF6E93C8BE2404DFA10AB3D8EEF214C371DC0EC29755C086574B1AA92A892B517F6E01056DD5EFEB2437E23100E4A4C3B0B";
    /// <summary>
    /// Parallel to DhGroupPrimes and matched by index: index 0 pairs 1024 with Group1Prime and
    /// index 2 pairs 2048 with Group14Prime, so the two arrays must be edited together.
    /// </summary>
    public static int[] DhGroupSizes = new int[7]{1024, 1536, 2048, 3072, 4096, 6144, 8192};
    public static string[] DhGroupPrimes = new string[7]{Group1Prime, Group1536Prime, Group14Prime, Group3072Prime, Group4096Prime, Group6144Prime, Group8192Prime};

    /// <summary>
    /// Offers the four Diffie-Hellman names with no AlgorithmSupport check and without the GSS
    /// names. FilterAlgorithms only uses this order for its default and its error text, since its
    /// results follow the requested order.
    /// </summary>
    public static string[] GetKeyExchangeNames()
    {
      ObjectList names = new ObjectList();
      names.Add(DhGroup14Sha1);
      names.Add(DhGroup1Sha1);
      names.Add(DhGroupExchangeSha1);
      names.Add(DhGroupExchangeSha256);
      return (string[])names.ToArray(typeof(string));
    }

    /// <summary>
    /// Case-insensitive match against the two group-exchange names only; fixed-group names such as
    /// DhGroup14Sha1 return false.
    /// </summary>
    public static bool IsGroupExchange(string name)
    {
      return EncodingHelper2.EqualsIgnoreCase(name, DhGroupExchangeSha1) || EncodingHelper2.EqualsIgnoreCase(name, DhGroupExchangeSha256);
    }

    /// <summary>
    /// "none" is always first, which lets FilterAlgorithms default an empty request to no
    /// encryption; each family's names are added only when AlgorithmSupport reports it, CAST under
    /// either of two spellings.
    /// </summary>
    public static string[] GetCipherNames()
    {
      AlgorithmSupport support = AlgorithmSupport.GetInstance();
      ObjectList names = new ObjectList();
      names.Add(NoneName);
      if (support.SupportsCipher("AES"))
      {
        names.Add(Aes256Ctr);
        names.Add(Aes256Cbc);
        names.Add(Aes192Ctr);
        names.Add(Aes192Cbc);
        names.Add(Aes128Ctr);
        names.Add(Aes128Cbc);
      }

      if (support.SupportsCipher("3DES"))
      {
        names.Add(TripleDesCtr);
        names.Add(TripleDesCbc);
      }

      if (support.SupportsCipher("CAST5") || support.SupportsCipher("CAST128"))
      {
        names.Add(Cast128Cbc);
      }

      if (support.SupportsCipher("BLOWFISH"))
      {
        names.Add(BlowfishCbc);
      }

      if (support.SupportsCipher("ARCFOUR"))
      {
        names.Add(ArcFour);
        names.Add(ArcFour128);
        names.Add(ArcFour256);
      }

      return (string[])names.ToArray(typeof(string));
    }

    /// <summary>
    /// Returns an empty array when neither RSA nor DSA is reported, and then any non-empty request
    /// to FilterPublicKeys ends in exception 1005.
    /// </summary>
    public static string[] GetPublicKeyNames()
    {
      AlgorithmSupport support = AlgorithmSupport.GetInstance();
      ObjectList names = new ObjectList();
      if (support.SupportsPublicKey("RSA"))
      {
        names.Add(SshRsa);
      }

      if (support.SupportsPublicKey("DSA"))
      {
        names.Add(SshDss);
      }

      return (string[])names.ToArray(typeof(string));
    }

    /// <summary>
    /// Not gated on AlgorithmSupport; "none" comes first so an empty request defaults to no
    /// compression.
    /// </summary>
    public static string[] GetCompressionNames()
    {
      ObjectList names = new ObjectList();
      names.Add(NoneName);
      names.Add(ZlibName);
      return (string[])names.ToArray(typeof(string));
    }

    /// <summary>
    /// Starts with "none" for the same default; hmac-sha1-96 precedes hmac-sha1 here, which only
    /// affects that default and the error text.
    /// </summary>
    public static string[] GetMacNames()
    {
      AlgorithmSupport support = AlgorithmSupport.GetInstance();
      ObjectList names = new ObjectList();
      names.Add(NoneName);
      if (support.SupportsMac("HMACSHA1"))
      {
        names.Add(HmacSha196);
        names.Add(HmacSha1);
      }

      if (support.SupportsMac("HMACMD5"))
      {
        names.Add(HmacMd5);
        names.Add(HmacMd596);
      }

      return (string[])names.ToArray(typeof(string));
    }

    /// <summary>
    /// Zero means every mechanism and becomes 255; bit 1 selects Kerberos and bit 2 NTLM, and other
    /// bits add nothing. For example 3 or 0 gives the Kerberos OID then the NTLM OID, 2 gives only
    /// the NTLM OID, and 4 gives an empty array.
    /// </summary>
    public static string[] GetGssMechanisms(int mechanisms)
    {
      ObjectList oids = new ObjectList();
      if (mechanisms == 0)
      {
        mechanisms = 255;
      }

      if ((mechanisms & 1) != 0)
      {
        oids.Add(KerberosOid);
      }

      if ((mechanisms & 2) != 0)
      {
        oids.Add(NtlmOid);
      }

      return (string[])oids.ToArray(typeof(string));
    }

    /// <summary>
    /// Reads a single OID from the start of data and names its mechanism; any other OID throws
    /// ProductException 1005 with the OID text in the message.
    /// </summary>
    public static string ParseGssMechanism(byte[] data)
    {
      GssContext context = new GssContext(data);
      string oid = context.ReadOid();
      if (KerberosOid.Equals(oid))
      {
        return "Kerberos";
      }

      if (NtlmOid.Equals(oid))
      {
        return "NTLM";
      }

      throw new ProductException(1005, "Unknown GSSAPI Mechanism: " + oid);
    }

    /// <summary>
    /// Reads a count and then that many blobs, each holding one OID, and returns the first one
    /// allowed by the bitmask, where 0 means all. The peer's order decides: if the packet lists
    /// NTLM before Kerberos and both bits are set, the result is "NTLM". Reading stops at the
    /// match, so later blobs stay unread in the packet; a count of zero or no allowed OID throws
    /// 1005.
    /// </summary>
    public static string NegotiateGssMechanism(SftpPacket packet, int mechanisms)
    {
      int count = packet.ReadInt();
      if (mechanisms == 0)
      {
        mechanisms = 255;
      }

      for (int index = 0; index < count; index += 1)
      {
        byte[] data = packet.ReadBlob();
        GssContext context = new GssContext(data);
        string oid = context.ReadOid();
        if (((mechanisms & 1) != 0) && oid.Equals(KerberosOid))
        {
          return "Kerberos";
        }

        if (((mechanisms & 2) != 0) && oid.Equals(NtlmOid))
        {
          return "NTLM";
        }
      }

      throw new ProductException(1005, "Could not agree on GSSAPI Mechanism.");
    }

    private static string BuildDhName(string group, string hash)
    {
      return "diffie-hellman-" + group + "-" + hash;
    }

    /// <summary>
    /// Writes the OID in GssContext's encoding, runs those bytes through EncodingHelper2 mode 1 and
    /// appends the resulting text, giving "gss-" + group + "-" + hash + "-" + that text.
    /// </summary>
    private static string BuildGssName(string group, string hash, string oid)
    {
      GssContext context = new GssContext();
      context.WriteOid(oid);
      byte[] encoded = EncodingHelper2.Encode(1, context.GetBytes());
      string name = "gss-" + group + "-" + hash + "-" + EncodingHelper2.GetString(encoded);
      return name;
    }

    public static string[] FilterCompression(string[] algorithms)
    {
      return FilterAlgorithms(algorithms, "compression", GetCompressionNames());
    }

    public static string[] FilterCiphers(string[] algorithms)
    {
      return FilterAlgorithms(algorithms, "cipher", GetCipherNames());
    }

    public static string[] FilterKeyExchange(string[] algorithms)
    {
      return FilterAlgorithms(algorithms, "key exchange", GetKeyExchangeNames());
    }

    public static string[] FilterMacs(string[] algorithms)
    {
      return FilterAlgorithms(algorithms, "message authentication code", GetMacNames());
    }

    public static string[] FilterPublicKeys(string[] algorithms)
    {
      return FilterAlgorithms(algorithms, "public key", GetPublicKeyNames());
    }

    /// <summary>
    /// Walks requested in its own order and keeps the supported spelling of each name matched
    /// case-insensitively, so the result follows the caller's order and takes canonical case, while
    /// AddUnique drops repeats. With AES available, {"AES128-CTR", "foo", "aes128-ctr"} yields
    /// {"aes128-ctr"}, with the unknown "foo" skipped silently.
    /// </summary>
    public static string[] FilterAlgorithms(string[] requested, string kind, string[] supported)
    {
      ObjectList result = new ObjectList();
      // A null or empty request falls back to "none" only when it heads the supported list, which
      // holds for the cipher, compression and MAC lists; key exchange has no such fallback and
      // ends in the exception below.
      if (requested != null && requested.Length > 0)
      {
        for (int index = 0; index < requested.Length; index += 1)
        {
          string name = requested[index];
          for (int candidate = 0; candidate < supported.Length; candidate += 1)
          {
            if (EncodingHelper2.EqualsIgnoreCase(name, supported[candidate]))
            {
              result.AddUnique(supported[candidate]);
              break;
            }
          }
        }

      }
      else if (EncodingHelper2.EqualsIgnoreCase(NoneName, supported[0]))
      {
        result.AddUnique(NoneName);
      }

      // Any request with no known names, including an empty key-exchange request, reaches here;
      // the message lists every supported name so the caller can correct the setting.
      if (result.GetCount() == 0)
      {
        string message = "There were no known " + kind + " algorithms in algorithm list \"" + EncodingHelper2.Join(requested, ",") + "\". Please use one of the following algorithms: \"" + EncodingHelper2.Join(supported, ",") + "\".";
        throw new ProductException(1005, message);
      }

      return (string[])result.ToArray(typeof(string));
    }

    /// <summary>
    /// Only the range is checked: 2000 passes through unchanged although it is not in DhGroupSizes,
    /// while 512 or 9000 both become 1024.
    /// </summary>
    public static int NormalizeDhSize(int size)
    {
      if ((size < 1024) || (size > 8192))
      {
        size = 1024;
      }

      return size;
    }
  }
}
