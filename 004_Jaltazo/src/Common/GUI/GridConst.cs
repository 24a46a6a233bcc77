namespace Jaltazo.Common.GUI
{
    /// <summary>
    /// Columns of the class-list grids. The name column shows the tree; the check, visibility
    /// and colour columns follow it, and the others are hidden data.
    /// </summary>
    public static class GridConst
    {
        public const int colFileName = 0;
        public const int colBBOX = 1;
        public const int colV = 2;
        public const int colColor = 3;
        public const int colFormat = 4;
        public const int colPath = 5;
        public const int colGroupID = 6;
        public const int colParentCount = 7;
        public const int colParentID = 8;
        public const int colID = 9;
        public const int colCount = 10;
    }
}
