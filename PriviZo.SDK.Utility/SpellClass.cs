/*
 * Holds pinyin lookup data and options. A static class keeps four private readonly tables, built
 * once when the type initializes, so only code inside this class can reach them. A flags enum goes
 * with it, whose values 1, 2 and 4 each take a separate bit, so callers can combine them with |
 * and test each with &.
 */
using System;
using System.Data.OleDb;
using System.Web;
using System.Management;
using System.Security.Cryptography;
namespace PriviZo.SDK.Utility
{
	#region //* 拼音字符串的操作类

	/// <summary>
	/// 拼音字符串的操作类
	/// </summary>
	public static class SpellClass
	{
		/// <summary>
		/// Six groups, each one string of tone-marked vowels separated by |, with a space after
		/// every vowel, so splitting on | yields pieces that each end in a space. The group sizes
		/// are 10, 5, 15, 10, 10 and 4.
		/// </summary>
		private static readonly string[] _spellMusicCode =
		{
			@"Ā |Á |Ǎ |Ă |À |ā |á |ǎ |ă |à ",
			@"ō |ó |ǒ |ŏ |ò ",
			@"ê̄ |ế |ê̌ |ê̆ |ề |ē |é |ě |ĕ |è |Ō |Ó |Ǒ |Ŏ |Ò ",
			@"ī |í |ǐ |ĭ |ì |Ī |Í |Ǐ |Ĭ |Ì ",
			@"ū |ú |ǔ |ŏ |ù |ǖ |ǘ |ǚ |ǜ |ǜ ",
			@"Ǖ |Ǘ |Ǚ |Ǜ "
		};

		/// <summary>
		/// Twenty-two rows of three integers, in ascending order; in each row the first value is
		/// below the second. The third value is -1 in most rows, and every other value (11, 10, 5,
		/// 6, 0, 6) lies within 0 to 11, the index range of the 12-entry _charIndex2.
		/// </summary>
		private static readonly int[,] _spellCodeIndex = new int[,] 
                                                               {
                                                               /*B*/{130  ,6505  , -1},
                                                               /*P*/{6506 ,10336  , -1},
                                                               /*M*/{10337,12394  , -1},
                                                               /*F*/{12395,14495  , -1},
                                                               /*D*/{14496,16465  , -1},
                                                               /*T*/{16466,19883  , -1},
                                                               /*N*/{19884,21832  , -1},
                                                               /*L*/{21833,23297  , -1},
                                                               /*G*/{23298,23608  , -1},
                                                               /*K*/{23609,26111  , -1},
                                                               /*H*/{26112,29284  , -1},
                                                               /*JQ*/{29285,30069 , 11},
                                                               /*X*/{30070,32139  , -1},
                                                               /*ZH*/{32140,36894 , 10},
                                                               /*CH*/{36895,39972 , 5},
                                                               /*SH*/{39973,41580 , 6},
                                                               /*R*/{41581,42733  , -1},
                                                               /*Z*/{42733,44625  , -1},
                                                               /*C*/{44626,45188  , -1},
                                                               /*S*/{45189,48341  , -1},
                                                               /*Y*/{48342,53689  , 0},
                                                               /*W*/{53690,55252  , 6},
                                                               };

		/// <summary>
		/// Holds 22 entries, the same count as the rows of _spellCodeIndex, with "!" first and "@"
		/// last; Z appears twice.
		/// </summary>
		private static readonly string[] _charIndex = new string[] { "!", "B", "P", "M", "F", "D", "T", "N", "L", "G", "K", "H", "C", "X", "V", "R", "Z", "S", "Z", "Y", "W", "@" };
		/// <summary>
		/// Holds 12 entries, again bounded by "!" and "@"; C appears twice, so an entry alone does
		/// not identify its position.
		/// </summary>
		private static readonly string[] _charIndex2 = new string[] { "!", "J", "Q", "X", "Z", "H", "C", "C", "S", "Y", "W", "@" };
	}

	/// <summary>
	/// SpellOptions: 定义拼音字符串的选项, 可以用|进行连接
	/// </summary>
	[Flags]
	public enum SpellOptions
	{
		/// <summary>只保存第1个字母</summary>
		FirstLetterOnly = 1,
		/// <summary>把未知的字符串转化成?</summary>
		TranslateUnknowWordToInterrogation = 2,
		/// <summary>将数字1到9转化为发音代码ˉˊˇˋ˙</summary>
		EnableUnicodeLetter = 4
	}

	#endregion
}
