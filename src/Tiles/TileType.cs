/*
 * Lists tile kinds, including plain tiles, spawner kinds for characters and the finish, numbered
 * doors and other special tiles; AIR is the default value 0.
 */
namespace Mario.Tiles
{
    enum TileType
    {
        AIR,
        GROUND,
        BRICK,
        SPACE,
        GRASS,
        DIRT,
        TRUM,
        METAL,
        LUCK,
        SPAWNER_GUMBA,
        SPAWNER_MONEY,
        SPAWNER_VENUS,
        SPAWNER_HAMSTER,
        SPAWNER_FINISH,
        SPAWNER_FIRE,
        PLATFORM,
        MUSHROOM,
        FOLIAGE,
        DOOR_200,
        DOOR_300,
        DOOR_400,
        DOOR_500,
        SPAWNER_HEATH,
        CACTUS,
        SLIME,
        SLIME_JUMP


    }
}
