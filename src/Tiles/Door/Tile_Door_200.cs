/*
 * Door tile of type DOOR_200, which opens at 200 exp.
 */
namespace Mario.Tiles.Door
{
    class Tile_Door_200 : Tile_Door
    {
        public Tile_Door_200(Level level) : base(Content.Tile_Door_200, TileType.DOOR_200,level, 200)
        {

        }
    }
}
