/*
 * Empty cell: typed AIR and drawn fully transparent over the ground texture.
 */
using SFML.Graphics;

namespace Mario.Tiles
{
    class Tile_Air : Tile
    {
        public Tile_Air(Level level) : base(Content.Tile_Ground, Color.Transparent, TileType.AIR, level){}
    }
}
