/*
 * Names eight toolbar groups, each a distinct single bit, so several can be combined with bitwise
 * OR.
 */
namespace RicherTextBox
{
    public enum RicherTextBoxToolStripGroups
    {
        SaveAndLoad = 0x01,
        FontNameAndSize = 0x02,
        BoldUnderlineItalic = 0x04,
        Alignment = 0x08,
        FontColor = 0x10,
        IndentationAndBullets = 0x20,
        Insert = 0x40,
        Zoom = 0x80
    }
}
