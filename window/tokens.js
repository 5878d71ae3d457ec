module.exports = {
  // The window rewrites lines 2, 5, 7, 8 and 9 by number: keep every line in its place.
  purchaseAmount: "0.05",
  tokens: [
    // the contract to buy
    "0x0000000000000000000000000000000000000000",
  ],
  buy: 1,
  autosell: 0,
  buyAmount: 0.05,
};
