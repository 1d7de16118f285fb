/*
 * A cactus tile that picks its sprite from which of its four neighbours are also cactus. It
 * damages the player on every Update while the player's box overlaps a slightly enlarged tile box.
 * SetCactusRect runs before the damage check on each Update, so the sprite follows any neighbour
 * changes made during play.
 */
using Mario.NPCS;
using Mario.Particles;
using SFML.Graphics;

namespace Mario.Tiles
{
    class Tile_Cactus : Tile
    {
        /// <summary>
        /// Amount passed to the player's GetDamage on each Update with an overlap.
        /// </summary>
        public int damage = 1;
        public Tile_Cactus(Level level) : base(Content.TileList_Cactus, Color.White, TileType.CACTUS, level)
        {
            // Starting sprite. The no-neighbour case has no branch below, so a lone cactus keeps
            // this rect.
            rect.TextureRect = new IntRect(new SFML.System.Vector2i(65, 0), new SFML.System.Vector2i(16, 16));
        }
        public override void Update()
        {
            SetCactusRect();
            FindPlayer();
        }
        /// <summary>
        /// Fifteen branches cover every left, up, right and down combination except none at all. At
        /// most one branch can match, since each one tests all four neighbours.
        /// </summary>
        public void SetCactusRect()
        {
            int PosX = (int)(Position.X / SIZE);
            int PosY = (int)(Position.Y / SIZE);
            if(GetType(PosX - 1, PosY) != TileType.CACTUS && GetType(PosX, PosY - 1) != TileType.CACTUS 
                && GetType(PosX + 1, PosY) == TileType.CACTUS && GetType(PosX, PosY + 1) == TileType.CACTUS)
            {
                // Cactus to the right and below only.
                rect.TextureRect = new IntRect(0, 0, 16, 16);
            }
            else if (GetType(PosX - 1, PosY) != TileType.CACTUS && GetType(PosX, PosY - 1) != TileType.CACTUS
                && GetType(PosX + 1, PosY) != TileType.CACTUS && GetType(PosX, PosY + 1) == TileType.CACTUS)
            {
                // Cactus below only.
                rect.TextureRect = new IntRect(16, 0, 16, 16);
            }
            else if (GetType(PosX - 1, PosY) == TileType.CACTUS && GetType(PosX, PosY - 1) != TileType.CACTUS
                && GetType(PosX + 1, PosY) != TileType.CACTUS && GetType(PosX, PosY + 1) == TileType.CACTUS)
            {
                // Cactus to the left and below only.
                rect.TextureRect = new IntRect(32, 0, 16, 16);
            }
            else if (GetType(PosX - 1, PosY) != TileType.CACTUS && GetType(PosX, PosY - 1) == TileType.CACTUS
                && GetType(PosX + 1, PosY) != TileType.CACTUS && GetType(PosX, PosY + 1) == TileType.CACTUS)
            {
                // Cactus above and below only.
                rect.TextureRect = new IntRect(48, 0, 16, 16);
            }
            else if (GetType(PosX - 1, PosY) != TileType.CACTUS && GetType(PosX, PosY - 1) != TileType.CACTUS
                && GetType(PosX + 1, PosY) == TileType.CACTUS && GetType(PosX, PosY + 1) != TileType.CACTUS)
            {
                // Cactus to the right only.
                rect.TextureRect = new IntRect(0, 16, 16, 16);
            }
            else if (GetType(PosX - 1, PosY) == TileType.CACTUS && GetType(PosX, PosY - 1) == TileType.CACTUS
                && GetType(PosX + 1, PosY) == TileType.CACTUS && GetType(PosX, PosY + 1) == TileType.CACTUS)
            {
                // Cactus on all four sides.
                rect.TextureRect = new IntRect(16, 16, 16, 16);
            }
            else if (GetType(PosX - 1, PosY) == TileType.CACTUS && GetType(PosX, PosY - 1) != TileType.CACTUS
                && GetType(PosX + 1, PosY) != TileType.CACTUS && GetType(PosX, PosY + 1) != TileType.CACTUS)
            {
                // Cactus to the left only.
                rect.TextureRect = new IntRect(32, 16, 16, 16);
            }
            else if (GetType(PosX - 1, PosY) == TileType.CACTUS && GetType(PosX, PosY - 1) != TileType.CACTUS
                && GetType(PosX + 1, PosY) == TileType.CACTUS && GetType(PosX, PosY + 1) != TileType.CACTUS)
            {
                // Cactus to the left and right only.
                rect.TextureRect = new IntRect(48, 16, 16, 16);
            }
            else if (GetType(PosX - 1, PosY) != TileType.CACTUS && GetType(PosX, PosY - 1) == TileType.CACTUS
                && GetType(PosX + 1, PosY) == TileType.CACTUS && GetType(PosX, PosY + 1) != TileType.CACTUS)
            {
                // Cactus above and to the right only.
                rect.TextureRect = new IntRect(0, 32, 16, 16);
            }
            else if (GetType(PosX - 1, PosY) != TileType.CACTUS && GetType(PosX, PosY - 1) == TileType.CACTUS
                && GetType(PosX + 1, PosY) != TileType.CACTUS && GetType(PosX, PosY + 1) != TileType.CACTUS)
            {
                // Cactus above only.
                rect.TextureRect = new IntRect(16, 32, 16, 16);
            }
            else if (GetType(PosX - 1, PosY) == TileType.CACTUS && GetType(PosX, PosY - 1) == TileType.CACTUS
                && GetType(PosX + 1, PosY) != TileType.CACTUS && GetType(PosX, PosY + 1) != TileType.CACTUS)
            {
                // Cactus to the left and above only.
                rect.TextureRect = new IntRect(32, 32, 16, 16);
            }
            else if (GetType(PosX - 1, PosY) != TileType.CACTUS && GetType(PosX, PosY - 1) == TileType.CACTUS
                && GetType(PosX + 1, PosY) == TileType.CACTUS && GetType(PosX, PosY + 1) == TileType.CACTUS)
            {
                // Cactus above, right and below, but not left.
                rect.TextureRect = new IntRect(48, 32, 16, 16);
            }
            else if (GetType(PosX - 1, PosY) == TileType.CACTUS && GetType(PosX, PosY - 1) != TileType.CACTUS
                && GetType(PosX + 1, PosY) == TileType.CACTUS && GetType(PosX, PosY + 1) == TileType.CACTUS)
            {
                // Cactus left, right and below, but not above.
                rect.TextureRect = new IntRect(64, 0, 16, 16);
            }
            else if (GetType(PosX - 1, PosY) == TileType.CACTUS && GetType(PosX, PosY - 1) == TileType.CACTUS
                && GetType(PosX + 1, PosY) != TileType.CACTUS && GetType(PosX, PosY + 1) == TileType.CACTUS)
            {
                // Cactus left, above and below, but not right.
                rect.TextureRect = new IntRect(64, 16, 16, 16);
            }
            else if (GetType(PosX - 1, PosY) == TileType.CACTUS && GetType(PosX, PosY - 1) == TileType.CACTUS
                && GetType(PosX + 1, PosY) == TileType.CACTUS && GetType(PosX, PosY + 1) != TileType.CACTUS)
            {
                // Cactus left, above and right, but not below.
                rect.TextureRect = new IntRect(64, 32, 16, 16);
            }

            
        }
        public void SetDamageToPlayer()
        {
            level.player.GetDamage(damage);
        }
        public void FindPlayer()
        {
            // The tile box is grown by 5 pixels on each side, so the player is hurt while within 5
            // pixels of the tile, not only on direct contact.
            FloatRect rectToTile = new FloatRect(Position-new SFML.System.Vector2f(5,5), new SFML.System.Vector2f(SIZE,SIZE) + new SFML.System.Vector2f(10, 10));
            // The player's box starts at Position minus Origin and spans sizeRect.
            FloatRect rectToNPC = new FloatRect(level.player.Position - level.player.rect.Origin,level.player.sizeRect);

            if (rectToTile.Intersects(rectToNPC))
            {
                SetDamageToPlayer();
            }
            
        }
    }
}
