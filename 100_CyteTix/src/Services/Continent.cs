/*
 * The seven continents as enum values numbered 0 to 6 in declaration order.
 */
namespace CyteTix.Services
{
    public enum Continent
    {
        NorthAmerica,
        SouthAmerica,
        Europe,
        Africa,
        Asia,
        Oceania,
        Antarctica
    }
}
