/*
 * Two lookup tables that Level.LoadLevel chains to turn each map character into a TileType and
 * then into a new tile object of the matching class. Both start from AIR and overwrite the result
 * only on a match, so unknown characters or types become air. Adding a tile kind needs an entry in
 * both methods.
 */
using Mario.Tiles.Door;
using Mario.Tiles.Spawner;

namespace Mario.Tiles
{
    class TileList
    {
        /// <summary>
        /// Every call builds a new instance, since each grid cell carries its own Position and NPC
        /// queue. Every test is evaluated, and a later match would overwrite an earlier one.
        /// </summary>
        public static Tile GetTile(TileType type, Level level)
        {
            Tile tile = new Tile_Air(level);
            if (type == TileType.AIR) tile = new Tile_Air(level);
            if (type == TileType.GROUND) tile = new Tile_Ground(level);
            if (type == TileType.BRICK) tile = new Tile_Brick(level);
            if (type == TileType.SPACE) tile = new Tile_Space(level);
            if (type == TileType.GRASS) tile = new Tile_Grass(level);
            if (type == TileType.DIRT) tile = new Tile_Dirt(level);
            if (type == TileType.TRUM) tile = new Tile_Trum(level);
            if (type == TileType.METAL) tile = new Tile_Metal(level);
            if (type == TileType.LUCK) tile = new Tile_Luck(level);
            if (type == TileType.SPAWNER_GUMBA) tile = new Spawner.Tile_Gumba(level);
            if (type == TileType.SPAWNER_MONEY) tile = new Spawner.Tile_Money(level);
            if (type == TileType.SPAWNER_VENUS) tile = new Spawner.Tile_Venus(level);
            if (type == TileType.SPAWNER_HAMSTER) tile = new Spawner.Tile_Hamster(level);
            if (type == TileType.SPAWNER_FINISH) tile = new Spawner.Tile_Finish(level);
            if (type == TileType.SPAWNER_FIRE) tile = new Spawner.Tile_Fire(level);
            if (type == TileType.PLATFORM) tile = new Tile_Platform(level);
            if (type == TileType.MUSHROOM) tile = new Tile_Mushroom(level);
            if (type == TileType.FOLIAGE) tile = new Tile_Foliage(level);
            if (type == TileType.DOOR_200) tile = new Door.Tile_Door_200(level);
            if (type == TileType.DOOR_300) tile = new Door.Tile_Door_300(level);
            if (type == TileType.DOOR_400) tile = new Door.Tile_Door_400(level);
            if (type == TileType.DOOR_500) tile = new Door.Tile_Door_500(level);
            if (type == TileType.SPAWNER_HEATH) tile = new Spawner.Tile_Heath(level);
            if (type == TileType.CACTUS) tile =new Tile_Cactus(level);
            if (type == TileType.SLIME) tile = new Tile_Slime(level);
            if (type == TileType.SLIME_JUMP) tile = new Tile_Slime_Jump(level);

            return tile;
        }
        /// <summary>
        /// The comparison is exact and case-sensitive, so 'Q' or any unlisted character becomes
        /// AIR.
        /// </summary>
        public static TileType GetTileType(char type)
        {
            TileType tile = TileType.AIR;
            if (type == ' ') tile = TileType.AIR;
            if (type == '1') tile = TileType.GROUND;
            if (type == '2') tile = TileType.BRICK;
            if (type == '3') tile = TileType.SPACE;
            if (type == '4') tile = TileType.GRASS;
            if (type == '5') tile = TileType.DIRT;
            if (type == '6') tile = TileType.TRUM;
            if (type == '7') tile = TileType.METAL;
            if (type == '8') tile = TileType.LUCK;
            if (type == '9') tile = TileType.SPAWNER_GUMBA;
            if (type == '-') tile = TileType.SPAWNER_MONEY;
            if (type == '=') tile = TileType.SPAWNER_VENUS;
            if (type == '+') tile = TileType.SPAWNER_HAMSTER;
            if (type == 'q') tile = TileType.SPAWNER_FINISH;
            if (type == 'f') tile = TileType.SPAWNER_FIRE;
            // Example: 'p' maps to PLATFORM here, and GetTile then builds a Tile_Platform for it.
            if (type == 'p') tile = TileType.PLATFORM;
            if (type == 'm') tile = TileType.MUSHROOM;
            if (type == 'a') tile = TileType.FOLIAGE;
            if (type == 'z') tile = TileType.DOOR_200;
            if (type == 'x') tile = TileType.DOOR_300;
            if (type == 'c') tile = TileType.DOOR_400;
            if (type == 'v') tile = TileType.DOOR_500;
            if (type == 'b') tile = TileType.SPAWNER_HEATH;
            if (type == 'n') tile = TileType.CACTUS;
            if (type == '.') tile = TileType.SLIME;
            if (type == ',') tile = TileType.SLIME_JUMP;
            return tile;
        }
    }
}
