/*
 * Plain data holder pairing an integer id with a name.
 */
namespace Jaltazo.ARES.Managed
{
    public class Scan
    {
        public int Id { get; set; }

        public string Name { get; set; }
    }
}
