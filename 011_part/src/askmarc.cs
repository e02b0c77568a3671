/// <summary>
/// Holds static lookup tables for call-number parts, their separators and label column counts,
/// where each name array lines up by index with a code array and, for parts and separators, a
/// sample or literal-text array.
/// </summary>
public class askmarc{

	//請求記号のパターン指定
	public static string[] askmarc_pattern = {"なし", "別置記号", "NDC", "著者記号", "図書記号", "巻記号", "受入年（西暦）", "受入年（和暦）"};
    /// <summary>
    /// Codes equal the index, so code 2 selects "NDC" with sample "451".
    /// </summary>
    public static int[] askmarc_pattern_code ={0,1,2,3,4,5,6,7};
    public static string[] askmarc_pattern_smpl = { "", "R", "451", "サイ", "キシ", "1", "2007", "19" };
	//請求記号の区切
	
	public static string[] askmarc_term={"なし","空白","スラッシュ/","ハイフン-"};
    /// <summary>
    /// Code 0 gives an empty separator, so parts join directly.
    /// </summary>
    public static string[] askmarc_term_dt = { "", " ", "/", "-" };
    public static int[] askmarc_term_code = { 0, 1, 2, 3 };

	//ラベル印刷の項目指定
	//請求記号のパターン指定
    public static string[] selabel_pattern = { "なし", "別置記号", "NDC", "著者記号", "図書記号", "巻記号", "受入年（西暦）", "受入年（和暦）" };
    public static int[] selabel_pattern_code = { 0, 1, 2, 3, 4, 5, 6, 7 };
    public static string[] selabel_pattern_smpl = { "", "R", "451", "サイ", "キシ", "1", "2007", "19" };
    //請求記号の区切

    public static string[] selabel_term = { "なし", "空白", "スラッシュ/", "ハイフン-" };
    public static string[] selabel_term_dt = { "", " ", "/", "-" };
    public static int[] selabel_term_code = { 0, 1, 2, 3 };
    //段組
    public static string[] selabel_step = {"１段","２段","３段"};
    /// <summary>
    /// Codes are index plus one, so "２段" is 2.
    /// </summary>
    public static int[] selabel_step_code = { 1, 2, 3 };

 

}
