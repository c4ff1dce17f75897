// Stands in for the HASP licence dongle's API (Aladdin.HASP). No dongle can be present here: every login is refused.
namespace Aladdin.HASP
{
    public enum HaspStatus { StatusOk = 0, HaspNotFound = 1, TooManyUsers = 2 }

    public class HaspFeature
    {
        internal readonly int Id;
        private HaspFeature(int id) { Id = id; }
        public static HaspFeature FromFeature(int feature) => new HaspFeature(feature);
    }

    public class Hasp
    {
        internal readonly HaspFeature Feature;
        public Hasp(HaspFeature feature) { Feature = feature; }
        public HaspStatus Login(string vendorCode) => HaspStatus.HaspNotFound;
        public HaspStatus Logout() => HaspStatus.HaspNotFound;
    }
}
