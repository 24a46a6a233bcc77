// Stand-in for Iera.UtilsManaged.GridCoordinate: a grid cell position, copied by value.
namespace Iera.UtilsManaged
{
    public struct GridCoordinate
    {
        public int Row;
        public int Column;

        public GridCoordinate(int row, int column)
        {
            Row = row;
            Column = column;
        }
    }
}
