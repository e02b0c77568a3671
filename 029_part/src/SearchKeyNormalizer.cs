/*
 * Builds a loose search key: widens the text, turns hiragana into katakana, then applies a table
 * of replacement pairs in order.
 */
using Microsoft.VisualBasic;

public class SearchKeyNormalizer
{
    public SearchKeyNormalizer()
    {
    }
    public static string x_CnvSrchKey(ref string str)
    {
        int i;
        // Even entries are targets and odd entries their replacements; ヴァ comes before ヴ so the
        // pair is replaced whole, or ヴァ would become ブァ.
        string[] ary = new string[] { "　", "", "，", "", "＞", "", "＝", "", "＜", "", "＃", "", "「", "", "」", "", "、", "", "（", "", "）", "", "！", "", "？", "", "／", "", "＊", "", "・", "", "～", "", "＿", "", "－", "", "ー", "", "ヂ", "ジ", "ヅ", "ズ", "ヴァ", "バ", "ヴィ", "ビ", "ヴェ", "ベ", "ヴォ", "ボ", "ヴ", "ブ", "①", "１", "②", "２", "③", "３", "④", "４", "⑤", "５", "⑥", "６", "⑦", "７", "⑧", "８", "⑨", "９", "⑩", "１０", "⑪", "１１", "⑫", "１２", "⑬", "１３", "⑭", "１４", "⑮", "１５", "⑯", "１６", "⑰", "１７", "⑱", "１８", "⑲", "１９", "⑳", "２０", "ァ", "ア", "ィ", "イ", "ゥ", "ウ", "ェ", "エ", "ォ", "オ", "ッ", "ツ", "ャ", "ヤ", "ュ", "ユ", "ョ", "ヨ" };
        // Widening first lets half-width input match the full-width table entries.
        string str_rtn = Strings.StrConv(Strings.StrConv(str, VbStrConv.Wide, 0), VbStrConv.Katakana, 0);
        checked
        {
            // Steps by two; the bound keeps i + 1 inside the array.
            for (i = 0; i <= Information.UBound(ary) - 1; i += 2)
            {
                str_rtn = Strings.Replace(str_rtn, ary[i], ary[i + 1], 1, -1, CompareMethod.Binary);
            }

            return str_rtn;
        }
    }
}
