/*
 * A transparent placeholder tile that acts on its first Update. It creates an NPC of type spawnNPC
 * at its cell plus the startPos offset, then writes a new air tile into its slot in level.tile.
 * Because the tile replaces itself, each spawner fires only once.
 */
using Mario.NPCS;
using SFML.Graphics;
using SFML.System;
namespace Mario.Tiles.Spawner
{
    class Tile_Spawner : Tile
    {
        public NPCType spawnNPC;
        public Vector2f startPos;
        public Tile_Spawner(TileType tileType, NPCType spawnNPC, Vector2f startPos,Level level) : base(Content.NPC_Gumba, Color.Transparent, tileType, level)
        {
            this.spawnNPC = spawnNPC;
            this.startPos = startPos;
        }
        public override void Update()
        {
            int TilePosX = (int)(Position.X / SIZE);
            int TilePosY = (int)(Position.Y / SIZE);
            Tile_Air tileAir = new Tile_Air(level);
            // The position is snapped to its grid cell, (int)(Position / SIZE) * SIZE, before
            // startPos is added.
            NPCList.GetNPC(spawnNPC, new Vector2f(TilePosX * SIZE, TilePosY * SIZE) + startPos, level);
            tileAir.Position = new Vector2f(TilePosX * SIZE, TilePosY * SIZE);
            level.tile[TilePosX, TilePosY] = tileAir;
        }
    }
}
