using SFML.Graphics;

namespace Mario.Tiles
{
    class Tile_Mushroom : Tile
    {
        public Tile_Mushroom(Level level):base(Content.TileList_Mushroom, Color.White, TileType.MUSHROOM, level)
        {
            rect.TextureRect = new IntRect(0, 16, 16, 16);
        }
        public void SetTileRectMushroom()
        {
            int playerPosX = (int)(Position.X / SIZE);
            int palyerPosY = (int)(Position.Y / SIZE);
            if (GetType(playerPosX - 1, palyerPosY) == TileType.MUSHROOM && GetType(playerPosX, palyerPosY - 1) != TileType.MUSHROOM
                && GetType(playerPosX + 1, palyerPosY) == TileType.MUSHROOM && GetType(playerPosX, palyerPosY + 1) == TileType.MUSHROOM)
            {
                rect.TextureRect = new IntRect(16, 0, 16, 16);
            }
            else if (GetType(playerPosX - 1, palyerPosY) != TileType.MUSHROOM && GetType(playerPosX, palyerPosY - 1) != TileType.MUSHROOM
                && GetType(playerPosX + 1, palyerPosY) == TileType.MUSHROOM && GetType(playerPosX, palyerPosY + 1) != TileType.MUSHROOM)
            {
                rect.TextureRect = new IntRect(0, 0, 16, 16);
            }
            else if (GetType(playerPosX - 1, palyerPosY) == TileType.MUSHROOM && GetType(playerPosX, palyerPosY - 1) != TileType.MUSHROOM
                && GetType(playerPosX + 1, palyerPosY) != TileType.MUSHROOM && GetType(playerPosX, palyerPosY + 1) != TileType.MUSHROOM)
            {
                rect.TextureRect = new IntRect(32, 0, 16, 16);
            }
            else if (GetType(playerPosX - 1, palyerPosY) != TileType.MUSHROOM && GetType(playerPosX, palyerPosY - 1) == TileType.MUSHROOM
                && GetType(playerPosX + 1, palyerPosY) != TileType.MUSHROOM && GetType(playerPosX, palyerPosY + 1) == TileType.MUSHROOM)
            {
                rect.TextureRect = new IntRect(16, 16, 16, 16);
            }
            else if (GetType(playerPosX - 1, palyerPosY) != TileType.MUSHROOM && GetType(playerPosX, palyerPosY - 1) == TileType.MUSHROOM
                && GetType(playerPosX + 1, palyerPosY) != TileType.MUSHROOM && GetType(playerPosX, palyerPosY + 1) != TileType.MUSHROOM)
            {
                rect.TextureRect = new IntRect(0, 16, 16, 16);
            }
            else if (GetType(playerPosX - 1, palyerPosY) == TileType.MUSHROOM && GetType(playerPosX, palyerPosY - 1) != TileType.MUSHROOM
                && GetType(playerPosX + 1, palyerPosY) == TileType.MUSHROOM && GetType(playerPosX, palyerPosY + 1) != TileType.MUSHROOM)
            {
                rect.TextureRect = new IntRect(32, 16, 16, 16);
            }
        }
        public override void Update()
        {
            SetTileRectMushroom();
        }
    }
}
