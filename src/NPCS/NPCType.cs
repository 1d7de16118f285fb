/*
 * Lists the character kinds the game distinguishes, including the player itself.
 */
namespace Mario.NPCS
{
    enum NPCType
    {
        GUMBA,
        MONEY,
        VENUS,
        PLAYER,
        HAMSTER,
        FIRE,
        HEATH,
        SLIME

    }
}
