/*
 * Hides one grip on dynamic block references. The base overrule fills the grip collection first,
 * and then the first grip found exactly at the block's insertion point is removed. Any exception
 * is swallowed, which leaves the grips as collected so far.
 */
using System.Collections.Generic;
using Gssoft.Gscad.DatabaseServices;
using Gssoft.Gscad.Geometry;

namespace Sunpath
{
    public class MyGripOverrule : GripOverrule
    {
        

        public override void GetGripPoints(Entity entity, GripDataCollection grips, double curViewUnitSize, int gripSize, Vector3d curViewDir, GetGripPointsFlags bitFlags)
        {
            try
            {
                // The cast throws for entities that are not block references, and the empty catch
                // below absorbs that.
                BlockReference br = (BlockReference)entity;
                base.GetGripPoints(entity, grips, curViewUnitSize, gripSize, curViewDir, bitFlags); //get all grip points
                if (br.IsDynamicBlock)
                {
                    GripData grip = null;
                    foreach (GripData item in grips) //get the first grip with position identical to insertion point
                    {
                        if (item.GripPoint == br.Position)
                        {
                            grip = item;
                            // Only the first matching grip is removed. Other grips at the same
                            // point stay.
                            break;
                        }
                    }
                    if (grip != null) //remove this dynamic grip
                    {
                        grips.Remove(grip);
                    }
                }
            }
            catch
            {

            }
        }

    }
}
