/*
 * A mushroom tile that chooses one of six sprites from which of its four neighbours are also
 * mushroom, re-checked on every Update.
 */
using SFML.Graphics;

namespace Mario.Tiles
{
    class Tile_Mushroom : Tile
    {
        public Tile_Mushroom(Level level):base(Content.TileList_Mushroom, Color.White, TileType.MUSHROOM, level)
        {
            // Starting sprite, the same one the above-only case picks.
            rect.TextureRect = new IntRect(0, 16, 16, 16);
        }
        /// <summary>
        /// Neighbour combinations not listed leave the rect unchanged, so a lone mushroom, or one
        /// with all four neighbours, keeps its current sprite. Grid cells come from Position
        /// divided by SIZE, truncated.
        /// </summary>
        public void SetTileRectMushroom()
        {
            int tileX = (int)(Position.X / SIZE);
            int tileY = (int)(Position.Y / SIZE);
            if (GetType(tileX - 1, tileY) == TileType.MUSHROOM && GetType(tileX, tileY - 1) != TileType.MUSHROOM
                && GetType(tileX + 1, tileY) == TileType.MUSHROOM && GetType(tileX, tileY + 1) == TileType.MUSHROOM)
            {
                // Mushroom left, right and below, none above.
                rect.TextureRect = new IntRect(16, 0, 16, 16);
            }
            else if (GetType(tileX - 1, tileY) != TileType.MUSHROOM && GetType(tileX, tileY - 1) != TileType.MUSHROOM
                && GetType(tileX + 1, tileY) == TileType.MUSHROOM && GetType(tileX, tileY + 1) != TileType.MUSHROOM)
            {
                // Mushroom to the right only.
                rect.TextureRect = new IntRect(0, 0, 16, 16);
            }
            else if (GetType(tileX - 1, tileY) == TileType.MUSHROOM && GetType(tileX, tileY - 1) != TileType.MUSHROOM
                && GetType(tileX + 1, tileY) != TileType.MUSHROOM && GetType(tileX, tileY + 1) != TileType.MUSHROOM)
            {
                // Mushroom to the left only.
                rect.TextureRect = new IntRect(32, 0, 16, 16);
            }
            else if (GetType(tileX - 1, tileY) != TileType.MUSHROOM && GetType(tileX, tileY - 1) == TileType.MUSHROOM
                && GetType(tileX + 1, tileY) != TileType.MUSHROOM && GetType(tileX, tileY + 1) == TileType.MUSHROOM)
            {
                // Mushroom above and below only.
                rect.TextureRect = new IntRect(16, 16, 16, 16);
            }
            else if (GetType(tileX - 1, tileY) != TileType.MUSHROOM && GetType(tileX, tileY - 1) == TileType.MUSHROOM
                && GetType(tileX + 1, tileY) != TileType.MUSHROOM && GetType(tileX, tileY + 1) != TileType.MUSHROOM)
            {
                // Mushroom above only.
                rect.TextureRect = new IntRect(0, 16, 16, 16);
            }
            else if (GetType(tileX - 1, tileY) == TileType.MUSHROOM && GetType(tileX, tileY - 1) != TileType.MUSHROOM
                && GetType(tileX + 1, tileY) == TileType.MUSHROOM && GetType(tileX, tileY + 1) != TileType.MUSHROOM)
            {
                // Mushroom left and right only.
                rect.TextureRect = new IntRect(32, 16, 16, 16);
            }
        }
        public override void Update()
        {
            SetTileRectMushroom();
        }
    }
}
