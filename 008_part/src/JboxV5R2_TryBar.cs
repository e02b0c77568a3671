// Practice-mode banner: the code half of JboxV5R2_TryBar (the designer half holds its three labels).
// MenuTop places one at the top and one at the bottom of the menu and blinks them with its timer while
// the program runs on the practice database; the bar itself only shows.
public partial class JboxV5R2_TryBar
{
}
