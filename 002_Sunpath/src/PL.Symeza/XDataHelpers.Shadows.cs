using Gssoft.Gscad.DatabaseServices;

namespace PL.Symeza
{
    public static partial class XDataHelpers
    {
        /// <summary>
        /// Adds regAppName to the drawing's registered applications when it is not there yet:
        /// XData can only be kept under a registered name.
        /// </summary>
        public static void RegisterApplication(Database db, Transaction tr)
        {
            RegAppTable rat = (RegAppTable)tr.GetObject(db.RegAppTableId, OpenMode.ForRead);
            if (!rat.Has(regAppName))
            {
                rat.UpgradeOpen();
                RegAppTableRecord record = new RegAppTableRecord();
                record.Name = regAppName;
                rat.Add(record);
                tr.AddNewlyCreatedDBObject(record, true);
            }
        }

        /// <summary>
        /// Replaces the object's XData under regAppName by the values (the object open for write and
        /// in a drawing).
        /// </summary>
        public static void SetXData(DBObject obj, Transaction tr, params TypedValue[] values)
        {
            RegisterApplication(obj.Database, tr);
            ResultBuffer rb = new ResultBuffer(new TypedValue((int)DxfCode.ExtendedDataRegAppName, regAppName));
            foreach (TypedValue v in values)
            {
                rb.Add(v);
            }
            obj.XData = rb;
        }

        /// <summary>
        /// The object's values under regAppName without the name itself; empty when it has none.
        /// </summary>
        public static TypedValue[] GetXData(DBObject obj)
        {
            ResultBuffer rb = obj.GetXDataForApplication(regAppName);
            if (rb == null)
            {
                return new TypedValue[0];
            }
            TypedValue[] all = rb.AsArray();
            TypedValue[] values = new TypedValue[all.Length - 1];
            System.Array.Copy(all, 1, values, 0, values.Length);
            return values;
        }

        /// <summary>
        /// Drops the object's XData under regAppName (the name alone removes it); the object open for
        /// write.
        /// </summary>
        public static void RemoveXData(DBObject obj)
        {
            if (obj.GetXDataForApplication(regAppName) != null)
            {
                obj.XData = new ResultBuffer(new TypedValue((int)DxfCode.ExtendedDataRegAppName, regAppName));
            }
        }
    }
}
