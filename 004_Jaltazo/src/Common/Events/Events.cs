/*
 * Delegate types for events raised across the program; most pass one simple value or none, while
 * the class-logic event passes a list pairing each class with a list of classes.
 */
using System.Collections.Generic;

namespace Jaltazo.Common.Events
{
    public delegate void ClassLogicVacuumEvent(List<(short Class, List<short> Classes)> e);

    public delegate void ClassUpdatedEvent(ClassUpdatedEventArgs e);

    public delegate void SimpleEvent();

    public delegate void SimpleDoubleEvent(double param);

    public delegate void SimpleIntEvent(int data);

    public delegate void SimpleBoolEvent(bool param);

    public delegate void ClippingBoxEvent((string property, object value) data);

    public delegate void ClipZEvent(double data, bool move);
}
